-- [0],[1] はそのまま1回、[2] は行ごとに繰り返す (フラグは True/False のまま)
SET SQL_SAFE_UPDATES = 0;
DELETE FROM m_work WHERE hospital_id = '@hospital_id' AND sector_id = '@sector_id';
INSERT INTO m_work (hospital_id, sector_id, work_id, work_name, cb_position_id, fore_color, back_color, order_num, enabled) VALUES ('@hospital_id', '@sector_id', '@work_id', '@work_name', '@cb_position_id', '@fore_color', '@back_color', @order_num, @enabled)
