-- [0] 列ごとの式 (@c_name, @id)。1 = 同じ半日に重複してよい組 (チェックなしの組だけが duplicate_check = 0 で保存される)
NOT EXISTS (SELECT * FROM m_position_duplicate d WHERE d.hospital_id = p.hospital_id AND d.sector_id = p.sector_id AND d.row_position_id = p.position_id AND d.column_position_id = '@id' AND d.duplicate_check = FALSE) AS @c_name;
-- [1] 配置ごとに1行
SELECT p.position_id, p.long_name, p.order_num,
@columns
FROM m_position p WHERE p.hospital_id = '@hospital_id' AND p.sector_id = '@sector_id' AND p.position_id <> '' ORDER BY p.order_num
