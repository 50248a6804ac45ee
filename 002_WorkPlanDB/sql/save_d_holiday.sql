-- [0],[1],[3],[4] はそのまま1回、[2] はチェックした曜日ごとに繰り返し、[5] は「先頭/値」に分けて値を休日ごとに繰り返す
SET SQL_SAFE_UPDATES = 0;
DELETE FROM d_holiday_tv WHERE hospital_id = '@hospital_id' AND sector_id = '@sector_id' AND year_num = @year_num;
INSERT INTO d_holiday_tv (hospital_id, sector_id, year_num, parent_node, check_node) VALUES ('@hospital_id', '@sector_id', @year_num, '@parent_node', '@check_node');
DELETE FROM d_holiday WHERE hospital_id = '@hospital_id' AND sector_id = '@sector_id' AND holiday BETWEEN '@date_from' AND '@date_to';
SET SQL_SAFE_UPDATES = 1;
INSERT INTO d_holiday (hospital_id, sector_id, holiday) VALUES /('@hospital_id', '@sector_id', '@holiday')
