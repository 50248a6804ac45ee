SELECT p.plan_date, p.am_pm, p.position_id, p.work_id, p.staf_name, s.order_num
FROM d_year_plan p LEFT JOIN m_staf s ON s.hospital_id = p.hospital_id AND s.sector_id = p.sector_id AND s.short_name = p.staf_name
WHERE p.hospital_id = '@hospital_id' AND p.sector_id = '@sector_id' AND p.plan_date BETWEEN '@date_from' AND '@date_to'
ORDER BY p.plan_date, s.order_num, p.am_pm
