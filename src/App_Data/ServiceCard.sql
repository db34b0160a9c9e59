CREATE TABLE pro_regd (ID INT PRIMARY KEY, userid NVARCHAR(50), pwd NVARCHAR(50), usertype NVARCHAR(20))
GO
CREATE PROCEDURE SO_FrmloginSelectUser @userid NVARCHAR(50), @pwd NVARCHAR(50) AS
SELECT ID, usertype FROM pro_regd WHERE userid = @userid AND pwd = @pwd
GO
