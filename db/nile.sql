-- The bookstore database of part 013: subjects, books (some on special), customers with their
-- sessions, carts and orders, and the stored procedures that NileProxy calls, each taking its
-- parameters in the order NileProxy adds them. Loaded by db/setup.sh.
DROP DATABASE IF EXISTS nile;
CREATE DATABASE nile;
USE nile;

CREATE TABLE Subjects (
  SubjectID INT NOT NULL PRIMARY KEY,
  SubjectName VARCHAR(50) NOT NULL
);

CREATE TABLE Books (
  ProductID INT NOT NULL PRIMARY KEY,
  Title VARCHAR(100) NOT NULL,
  Author VARCHAR(60) NOT NULL,
  SubjectID INT NOT NULL,
  Price DECIMAL(8,2) NOT NULL,
  OnSpecial BOOLEAN NOT NULL DEFAULT FALSE
);

CREATE TABLE Customers (
  CustomerID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  FirstName VARCHAR(30), LastName VARCHAR(30), Address1 VARCHAR(60), City VARCHAR(30),
  State VARCHAR(2), Zip DECIMAL(5,0), Email VARCHAR(60), Phone VARCHAR(20),
  CreditCard VARCHAR(20), CreditCardExpiration VARCHAR(7),
  UserName VARCHAR(30) NOT NULL UNIQUE, Password VARCHAR(30) NOT NULL
);

CREATE TABLE Sessions (
  SessionID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  CustomerID INT NOT NULL
);

CREATE TABLE Cart (
  ItemID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  SessionID INT NOT NULL,
  ProductID INT NOT NULL,
  Quantity INT NOT NULL
);

CREATE TABLE Orders (
  OrderID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  CustomerID INT NOT NULL, SessionID INT NOT NULL,
  NetAmount DECIMAL(10,2), Tax DECIMAL(10,2), TotalAmount DECIMAL(10,2)
);

CREATE TABLE OrderItems (
  OrderID INT NOT NULL, ProductID INT NOT NULL, Quantity INT NOT NULL,
  PRIMARY KEY (OrderID, ProductID)
);

INSERT INTO Subjects VALUES (1, 'Computer Programming'), (2, 'Database Design'), (3, 'Island History');

INSERT INTO Books VALUES
(1, 'Learning C# Step by Step', 'Ann Carter', 1, 39.95, FALSE),
(2, 'Visual Basic for Business', 'Bill Grant', 1, 34.50, TRUE),
(3, 'Relational Database Design', 'Carol Dunn', 2, 49.00, FALSE),
(4, 'Practical SQL', 'Ann Carter', 2, 29.99, TRUE),
(5, 'A History of the Islands', 'Dan Evans', 3, 24.00, FALSE);

INSERT INTO Customers (FirstName, LastName, Address1, City, State, Zip, Email, Phone, CreditCard, CreditCardExpiration, UserName, Password)
VALUES ('Eve', 'Foster', '1 Harbour Rd', 'Portland', 'ME', 4101, 'eve@nile.com', '555-0101', '4111111111111111', '12/2030', 'eve', 'secret');

DELIMITER //
-- A new session for the customer whose user name and password match; no row when none does.
CREATE PROCEDURE sp_GetUserParam(IN pUserName VARCHAR(30), IN pPassword VARCHAR(30))
BEGIN
  DECLARE vCustomer INT DEFAULT NULL;
  SELECT CustomerID INTO vCustomer FROM Customers WHERE UserName = pUserName AND Password = pPassword;
  IF vCustomer IS NOT NULL THEN
    INSERT INTO Sessions (CustomerID) VALUES (vCustomer);
    SELECT vCustomer AS CustomerID, LAST_INSERT_ID() AS SessionID;
  END IF;
END //

CREATE PROCEDURE sp_AddCustomer(IN pFirstName VARCHAR(30), IN pLastName VARCHAR(30), IN pAddress1 VARCHAR(60),
  IN pCity VARCHAR(30), IN pState VARCHAR(2), IN pZip DECIMAL(5,0), IN pEmail VARCHAR(60), IN pPhone VARCHAR(20),
  IN pCreditCard VARCHAR(20), IN pCreditCardExpiration VARCHAR(7), IN pUserName VARCHAR(30), IN pPassword VARCHAR(30))
BEGIN
  DECLARE vCustomer INT;
  INSERT INTO Customers (FirstName, LastName, Address1, City, State, Zip, Email, Phone, CreditCard, CreditCardExpiration, UserName, Password)
  VALUES (pFirstName, pLastName, pAddress1, pCity, pState, pZip, pEmail, pPhone, pCreditCard, pCreditCardExpiration, pUserName, pPassword);
  SET vCustomer = LAST_INSERT_ID();
  INSERT INTO Sessions (CustomerID) VALUES (vCustomer);
  SELECT vCustomer AS CustomerID, LAST_INSERT_ID() AS SessionID;
END //

CREATE PROCEDURE sp_GetUserDetailsParam(IN pCustomerID INT)
BEGIN
  SELECT FirstName, LastName, Address1, City, State, Zip, Email, Phone, CreditCard, CreditCardExpiration, UserName, Password
  FROM Customers WHERE CustomerID = pCustomerID;
END //

CREATE PROCEDURE sp_UpdateCustomer(IN pFirstName VARCHAR(30), IN pLastName VARCHAR(30), IN pAddress1 VARCHAR(60),
  IN pCity VARCHAR(30), IN pState VARCHAR(2), IN pZip DECIMAL(5,0), IN pEmail VARCHAR(60), IN pPhone VARCHAR(20),
  IN pCreditCard VARCHAR(20), IN pCreditCardExpiration VARCHAR(7), IN pUserName VARCHAR(30), IN pPassword VARCHAR(30),
  IN pCustomerID INT)
BEGIN
  UPDATE Customers SET FirstName = pFirstName, LastName = pLastName, Address1 = pAddress1, City = pCity, State = pState,
    Zip = pZip, Email = pEmail, Phone = pPhone, CreditCard = pCreditCard, CreditCardExpiration = pCreditCardExpiration,
    UserName = pUserName, Password = pPassword
  WHERE CustomerID = pCustomerID;
END //

-- One more of the book in the session's cart, or a new cart line of one.
CREATE PROCEDURE sp_AddToOrUpdateCart(IN pSessionID INT, IN pProductID INT)
BEGIN
  IF EXISTS (SELECT 1 FROM Cart WHERE SessionID = pSessionID AND ProductID = pProductID) THEN
    UPDATE Cart SET Quantity = Quantity + 1 WHERE SessionID = pSessionID AND ProductID = pProductID;
  ELSE
    INSERT INTO Cart (SessionID, ProductID, Quantity) VALUES (pSessionID, pProductID, 1);
  END IF;
END //

CREATE PROCEDURE sp_UpdateCart(IN pQuantity INT, IN pItemID INT, IN pSessionID INT)
BEGIN
  UPDATE Cart SET Quantity = pQuantity WHERE ItemID = pItemID AND SessionID = pSessionID;
END //

CREATE PROCEDURE sp_ViewCart(IN pSessionID INT)
BEGIN
  SELECT c.ItemID, c.ProductID, b.Title, b.Author, b.Price, c.Quantity, b.Price * c.Quantity AS LineTotal
  FROM Cart c JOIN Books b ON b.ProductID = c.ProductID WHERE c.SessionID = pSessionID ORDER BY c.ItemID;
END //

-- The session's cart becomes an order with its amounts; the cart is then empty.
CREATE PROCEDURE sp_PurchaseCart(IN pCustomerID INT, IN pSessionID INT, IN pNetAmount DECIMAL(10,2),
  IN pTax DECIMAL(10,2), IN pTotalAmount DECIMAL(10,2))
BEGIN
  DECLARE vOrder INT;
  INSERT INTO Orders (CustomerID, SessionID, NetAmount, Tax, TotalAmount) VALUES (pCustomerID, pSessionID, pNetAmount, pTax, pTotalAmount);
  SET vOrder = LAST_INSERT_ID();
  INSERT INTO OrderItems (OrderID, ProductID, Quantity) SELECT vOrder, ProductID, Quantity FROM Cart WHERE SessionID = pSessionID;
  DELETE FROM Cart WHERE SessionID = pSessionID;
END //

CREATE PROCEDURE sp_SearchByAuthor(IN pAuthor VARCHAR(60))
BEGIN
  SELECT ProductID, Title, Author, Price FROM Books WHERE Author LIKE CONCAT('%', pAuthor, '%') ORDER BY Title;
END //

CREATE PROCEDURE sp_SearchByExactSubject(IN pSubjectID INT)
BEGIN
  SELECT ProductID, Title, Author, Price FROM Books WHERE SubjectID = pSubjectID ORDER BY Title;
END //

CREATE PROCEDURE sp_SearchBySubject(IN pSubjectName VARCHAR(50))
BEGIN
  SELECT b.ProductID, b.Title, b.Author, b.Price FROM Books b JOIN Subjects s ON s.SubjectID = b.SubjectID
  WHERE s.SubjectName LIKE CONCAT('%', pSubjectName, '%') ORDER BY b.Title;
END //

CREATE PROCEDURE sp_SearchByTitle(IN pTitle VARCHAR(100))
BEGIN
  SELECT ProductID, Title, Author, Price FROM Books WHERE Title LIKE CONCAT('%', pTitle, '%') ORDER BY Title;
END //

CREATE PROCEDURE sp_GetSpecials()
BEGIN
  SELECT ProductID, Title, Author, Price FROM Books WHERE OnSpecial ORDER BY Title;
END //
DELIMITER ;
