INSERT INTO pro_regd VALUES (1, 'admin', 'admin123', 'admin'), (2, 'clerk', 'clerk123', 'user')
