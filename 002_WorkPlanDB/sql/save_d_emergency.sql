-- [0],[1] はそのまま1回、[2] は当番ごとに繰り返す
SET SQL_SAFE_UPDATES = 0;
DELETE FROM d_emergency WHERE hospital_id = '@hospital_id' AND sector_id = '@sector_id' AND emergency_date BETWEEN '@date_from' AND '@date_to';
INSERT INTO d_emergency (hospital_id, sector_id, emergency_id, emergency_date, day_of_week) VALUES ('@hospital_id', '@sector_id', '@emergency_id', '@emergency_date', '@day_of_week')
