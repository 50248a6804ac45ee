-- [0],[1] はそのまま1回、[2] は「先頭/値」に分けて値を日ごとに繰り返す
SET SQL_SAFE_UPDATES = 0;
DELETE FROM d_work_plan WHERE hospital_id = '@hospital_id' AND sector_id = '@sector_id' AND plan_date BETWEEN '@date_from' AND '@date_to';
INSERT INTO d_work_plan (hospital_id, sector_id, plan_date, day_of_week, am_pm, position_id, position_num, staf_name, memo) VALUES /('@hospital_id', '@sector_id', '@plan_date', '@day_of_week', @am_pm, '@position_id', @position_num, '@staf_name', '@memo')
