-- [0],[1] はそのまま1回、[2] は行ごとに繰り返す (フラグは True/False のまま)
SET SQL_SAFE_UPDATES = 0;
DELETE FROM m_staf WHERE hospital_id = '@hospital_id' AND sector_id = '@sector_id';
INSERT INTO m_staf (hospital_id, sector_id, staf_id, long_name, short_name, top_text, care_target, order_num, enabled) VALUES ('@hospital_id', '@sector_id', '@staf_id', '@long_name', '@short_name', '@top_text', @care_target, @order_num, @enabled)
