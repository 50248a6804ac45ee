SELECT * FROM d_holiday WHERE hospital_id = '@hospital_id' AND sector_id = '@sector_id' AND holiday BETWEEN '@date_from' AND '@date_to' ORDER BY holiday
