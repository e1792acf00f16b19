CREATE TABLE IF NOT EXISTS ProductDept (
  ProductDeptID INT AUTO_INCREMENT PRIMARY KEY,
  ProductDeptCode VARCHAR(50),
  ProductDeptName VARCHAR(200),
  ProductDeptOrdering INT,
  CashMovement INT
) DEFAULT CHARSET=utf8mb4;
