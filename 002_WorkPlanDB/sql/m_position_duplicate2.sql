SELECT r.position_id AS row_position_id, c.position_id AS column_position_id
FROM m_position r JOIN m_position c ON c.hospital_id = r.hospital_id AND c.sector_id = r.sector_id
WHERE r.hospital_id = '@hospital_id' AND r.sector_id = '@sector_id' AND NOT EXISTS (SELECT * FROM m_position_duplicate d
 WHERE d.hospital_id = r.hospital_id AND d.sector_id = r.sector_id AND d.row_position_id = r.position_id AND d.column_position_id = c.position_id AND d.duplicate_check = FALSE)
