DELETE FROM OrderDetail; DELETE FROM Products; DELETE FROM ProductDept; DELETE FROM ProductGroup; DELETE FROM StaffRoleProductLevel; DELETE FROM ProductLevel;
INSERT INTO ProductLevel (ProductLevelID, ProductLevelName) VALUES (1, 'Shop A'), (2, 'Shop B'), (3, 'Shop C');
INSERT INTO StaffRoleProductLevel VALUES (1, 1), (1, 2), (2, 3);
INSERT INTO ProductGroup VALUES (1, 1, 'Food'), (2, 1, 'Drink'), (3, 2, 'Bakery');
INSERT INTO ProductDept VALUES (1, 1, 'Rice'), (2, 1, 'Noodle'), (3, 2, 'Coffee'), (4, 3, 'Bread');
INSERT INTO Products VALUES (1, 1, 'Fried Rice'), (2, 2, 'Pad Thai'), (3, 3, 'Latte');
INSERT INTO Products SELECT 100 + seq, 4, CONCAT('Bread ', seq) FROM seq_1_to_11;
INSERT INTO OrderDetail (ProductLevelID, ProductID, Amount, OrderTime, FinishTime) VALUES
  (1, 1, 2, CURDATE() + INTERVAL 8 HOUR, CURDATE() + INTERVAL 8 HOUR + INTERVAL 60 SECOND),
  (1, 1, 1, CURDATE() + INTERVAL 11 HOUR, CURDATE() + INTERVAL 11 HOUR + INTERVAL 120 SECOND),
  (1, 2, 1, CURDATE() + INTERVAL 11 HOUR, CURDATE() + INTERVAL 11 HOUR + INTERVAL 300 SECOND),
  (1, 3, 1, CURDATE() - INTERVAL 15 HOUR, CURDATE() - INTERVAL 15 HOUR + INTERVAL 30 SECOND);
INSERT INTO OrderDetail (ProductLevelID, ProductID, Amount, OrderTime, FinishTime)
  SELECT 2, 100 + seq, 1, CURDATE() + INTERVAL 10 HOUR, CURDATE() + INTERVAL 10 HOUR + INTERVAL seq MINUTE FROM seq_1_to_11;
