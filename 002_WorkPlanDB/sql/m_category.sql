SELECT category_id, category_name FROM m_category ORDER BY category_id
