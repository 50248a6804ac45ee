-- [0],[1] はそのまま1回、[2] は行ごとに繰り返す (フラグは True/False のまま)
SET SQL_SAFE_UPDATES = 0;
DELETE FROM m_emergency WHERE hospital_id = '@hospital_id' AND sector_id = '@sector_id';
INSERT INTO m_emergency (hospital_id, sector_id, emergency_id, long_name, short_name, order_num) VALUES ('@hospital_id', '@sector_id', '@emergency_id', '@long_name', '@short_name', @order_num)
