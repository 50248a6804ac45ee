-- [0],[1] はそのまま1回、[2] は「先頭/値」に分けて値を月ごとに繰り返す
SET SQL_SAFE_UPDATES = 0;
DELETE FROM d_year_plan WHERE hospital_id = '@hospital_id' AND sector_id = '@sector_id' AND plan_date BETWEEN '@date_from' AND '@date_to';
INSERT INTO d_year_plan (hospital_id, sector_id, staf_name, plan_date, am_pm, work_id, position_id) VALUES /('@hospital_id', '@sector_id', '@staf_name', '@plan_date', @am_pm, '@work_id', '@position_id')
