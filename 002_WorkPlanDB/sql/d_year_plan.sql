SELECT s.short_name AS staf_name, a.am_pm,
MAX(CASE WHEN p.plan_date = '@year1/04/01' THEN w.work_name END) AS c4,
MAX(CASE WHEN p.plan_date = '@year1/05/01' THEN w.work_name END) AS c5,
MAX(CASE WHEN p.plan_date = '@year1/06/01' THEN w.work_name END) AS c6,
MAX(CASE WHEN p.plan_date = '@year1/07/01' THEN w.work_name END) AS c7,
MAX(CASE WHEN p.plan_date = '@year1/08/01' THEN w.work_name END) AS c8,
MAX(CASE WHEN p.plan_date = '@year1/09/01' THEN w.work_name END) AS c9,
MAX(CASE WHEN p.plan_date = '@year1/10/01' THEN w.work_name END) AS c10,
MAX(CASE WHEN p.plan_date = '@year1/11/01' THEN w.work_name END) AS c11,
MAX(CASE WHEN p.plan_date = '@year1/12/01' THEN w.work_name END) AS c12,
MAX(CASE WHEN p.plan_date = '@year2/01/01' THEN w.work_name END) AS c1,
MAX(CASE WHEN p.plan_date = '@year2/02/01' THEN w.work_name END) AS c2,
MAX(CASE WHEN p.plan_date = '@year2/03/01' THEN w.work_name END) AS c3
FROM m_staf s CROSS JOIN (SELECT 1 AS am_pm UNION SELECT 2) a
LEFT JOIN d_year_plan p ON p.hospital_id = s.hospital_id AND p.sector_id = s.sector_id AND p.staf_name = s.short_name AND p.am_pm = a.am_pm AND p.plan_date BETWEEN '@date_from' AND '@date_to'
LEFT JOIN m_work w ON w.hospital_id = p.hospital_id AND w.sector_id = p.sector_id AND w.work_id = p.work_id
WHERE s.hospital_id = '@hospital_id' AND s.sector_id = '@sector_id' AND s.staf_id <> '' AND s.enabled = TRUE
GROUP BY s.staf_id, s.short_name, s.order_num, a.am_pm
ORDER BY s.order_num, a.am_pm
