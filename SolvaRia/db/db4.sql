-- Schema of the site's database (db/db4.mdb, made from this file by start.sh when missing).
CREATE TABLE [Admin] (Aid INTEGER PRIMARY KEY AUTOINCREMENT, [Admin] TEXT, [Password] TEXT, Level INTEGER);
CREATE TABLE [User] (UserID INTEGER PRIMARY KEY AUTOINCREMENT, UserName TEXT, UserPassword TEXT, UserEmail TEXT, UserSex TEXT, UserCity TEXT, UserCode TEXT, UserTel TEXT, UserMobile TEXT, UserQQ TEXT, UserFax TEXT, UserAddress TEXT, UserDateAdd DATETIME);
CREATE TABLE SiteNote (Note_ID INTEGER PRIMARY KEY AUTOINCREMENT, Note_Title TEXT, Note_Content TEXT, Note_Add_Date DATETIME);
CREATE TABLE SiteExample (Site_ID INTEGER PRIMARY KEY AUTOINCREMENT, Site_Name TEXT, Site_Url TEXT, Site_Picture TEXT, Site_Intro TEXT, Site_Add_Date DATETIME);
CREATE TABLE ProductCategory (ProductCategoryID INTEGER PRIMARY KEY AUTOINCREMENT, ProductCategoryName TEXT, ProductCategoryOrder INTEGER);
CREATE TABLE Product (ProductID INTEGER PRIMARY KEY AUTOINCREMENT, ProductName TEXT, ProductPrice REAL, ProductVipPrice REAL, ProductNumericID TEXT, ProductCategoryID INTEGER, ProductContent TEXT, ProductPicture TEXT, ProductAddDate DATETIME);
CREATE TABLE ProductOrder (OrderID INTEGER PRIMARY KEY AUTOINCREMENT, ProductOrderID TEXT, ProductID INTEGER, OrderPersonName TEXT, OrderPersonEmail TEXT, OrderPersonOICQ TEXT, OrderPersonCompany TEXT, OrderPersonDomain TEXT, OrderPersonTel TEXT, OrderPersonAddress TEXT, OrderPersonRemark TEXT, ProductOrderPrice REAL, UserID INTEGER, IsOrderConformed BIT, OrderAddDate DATETIME);
CREATE TABLE BigClass (bc_id INTEGER PRIMARY KEY AUTOINCREMENT, bc_name TEXT, bc_order INTEGER);
CREATE TABLE SmallClass (sc_id INTEGER PRIMARY KEY AUTOINCREMENT, sc_name TEXT, bc_id INTEGER, sc_order INTEGER);
CREATE TABLE Article (articleID INTEGER PRIMARY KEY AUTOINCREMENT, bc_id INTEGER, sc_id INTEGER, title TEXT, author TEXT, keyword TEXT, articlefrom TEXT, content TEXT, picture TEXT, add_date DATETIME);
-- The WHOIS server for each domain suffix (read by tyfxgzs.dnssearch).
CREATE TABLE Whois (Suffix TEXT, Server TEXT);

INSERT INTO [Admin] ([Admin], [Password], Level) VALUES ('admin', '21232F297A57A5A743894A0E4A801FC3', 4);
INSERT INTO Whois (Suffix, Server) VALUES ('.com', 'localhost'), ('.net', 'localhost'), ('.org', 'localhost'), ('.cn', 'localhost'),
  ('.com.cn', 'localhost'), ('.org.cn', 'localhost'), ('.biz', 'localhost'), ('.info', 'localhost');
