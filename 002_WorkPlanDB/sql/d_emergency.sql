EXISTS (SELECT * FROM d_emergency d WHERE d.hospital_id = e.hospital_id AND d.sector_id = e.sector_id AND d.emergency_id = e.emergency_id AND d.emergency_date = '@date') AS @c_name;
SELECT e.emergency_id, e.long_name,
@columns
FROM m_emergency e WHERE e.hospital_id = '@hospital_id' AND e.sector_id = '@sector_id' ORDER BY e.order_num
