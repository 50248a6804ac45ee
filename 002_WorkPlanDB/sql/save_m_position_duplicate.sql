-- [0],[1] はそのまま1回、[2] は「先頭/値」に分けて値をチェックなしの組ごとに繰り返す
SET SQL_SAFE_UPDATES = 0;
DELETE FROM m_position_duplicate WHERE hospital_id = '@hospital_id' AND sector_id = '@sector_id';
INSERT INTO m_position_duplicate (hospital_id, sector_id, row_position_id, column_position_id, duplicate_check) VALUES /('@hospital_id', '@sector_id', '@row_position_id', '@column_position_id', @duplicate_check)
