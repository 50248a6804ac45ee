SELECT * FROM m_position WHERE hospital_id = '@hospital_id' AND sector_id = '@sector_id' ORDER BY order_num
