-- The tables that the report reads, and the account that Web.config names; loading it again does no harm
CREATE DATABASE IF NOT EXISTS posdb CHARACTER SET utf8mb4;
USE posdb;
CREATE TABLE IF NOT EXISTS ProductLevel (ProductLevelID INT PRIMARY KEY, ProductLevelName VARCHAR(100) NOT NULL,
  IpAddress VARCHAR(50) NOT NULL DEFAULT '', DatabaseName VARCHAR(100) NOT NULL DEFAULT '');
CREATE TABLE IF NOT EXISTS StaffRoleProductLevel (StaffRoleID INT NOT NULL, ProductLevelID INT NOT NULL, PRIMARY KEY (StaffRoleID, ProductLevelID));
CREATE TABLE IF NOT EXISTS ProductGroup (ProductGroupID INT PRIMARY KEY, ProductLevelID INT NOT NULL, ProductGroupName VARCHAR(100) NOT NULL);
CREATE TABLE IF NOT EXISTS ProductDept (ProductDeptID INT PRIMARY KEY, ProductGroupID INT NOT NULL, ProductDeptName VARCHAR(100) NOT NULL);
CREATE TABLE IF NOT EXISTS Products (ProductID INT PRIMARY KEY, ProductDeptID INT NOT NULL, ProductName VARCHAR(100) NOT NULL);
CREATE TABLE IF NOT EXISTS OrderDetail (OrderDetailID INT AUTO_INCREMENT PRIMARY KEY, ProductLevelID INT NOT NULL, ProductID INT NOT NULL,
  Amount INT NOT NULL, OrderTime DATETIME NOT NULL, FinishTime DATETIME NOT NULL);
CREATE USER IF NOT EXISTS 'pos'@'localhost' IDENTIFIED BY 'pos';
GRANT ALL ON posdb.* TO 'pos'@'localhost';
