SELECT parent_node, check_node FROM d_holiday_tv WHERE hospital_id = '@hospital_id' AND sector_id = '@sector_id' AND year_num = @yyyy
