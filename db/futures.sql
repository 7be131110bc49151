-- The futures database in MariaDB's own dialect: tables, procedures and the lookup rows every run
-- needs. Names are spelled as the code spells them. Loaded by run.sh into an empty database.

-- Markets, exchanges and currencies
CREATE TABLE prtMarkets (
  market INT AUTO_INCREMENT PRIMARY KEY,
  marketAr VARCHAR(50),
  marketEn VARCHAR(50),
  Region INT,
  BrokerageMarket BOOLEAN NOT NULL DEFAULT 0,
  ReferenceMarket BOOLEAN NOT NULL DEFAULT 0
);

CREATE TABLE cmnInternationalMarkets (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  Market INT
);

CREATE TABLE cmnInternationalAccountTypes (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  AccountNumber INT,
  AccountNameAr VARCHAR(100),
  AccountNameEn VARCHAR(100),
  Node INT,
  Marginable BOOLEAN NOT NULL DEFAULT 0,
  ShortSelling BOOLEAN NOT NULL DEFAULT 0,
  Market INT,
  CommissionAccount INT NULL,
  SellingCommissionAccount INT NULL
);

CREATE TABLE cmnInterantionalMarketsBrokers (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  Market INT,
  Broker INT,
  CommissionAccount INT NULL,
  SellingCommissionAccount INT NULL
);

CREATE TABLE cmnCurrencies (
  Currency INT PRIMARY KEY,
  NameAr VARCHAR(50),
  NameEn VARCHAR(50),
  NumberOfDigits INT NOT NULL DEFAULT 2,
  Symbol VARCHAR(10)
);

CREATE TABLE cmnFuturesExchanges (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  Market INT,
  Exchange VARCHAR(256)
);

-- Products, months and contracts
CREATE TABLE cmnMonthCalendar (
  Month INT PRIMARY KEY,
  NameAr VARCHAR(50),
  NameEn VARCHAR(50),
  Code VARCHAR(1)
);

CREATE TABLE cmnFuturesProducts (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  Name VARCHAR(256),
  Ticker VARCHAR(50) UNIQUE,
  PIP DOUBLE,
  ContractSize DOUBLE,
  DefaultMargin DOUBLE,
  DefaultCommission DOUBLE,
  MinCommssion DOUBLE,
  MaxCommission DOUBLE,
  DefaultBrokerCommission DOUBLE,
  Currency INT,
  Exchange INT,
  PriceFactor DOUBLE
);

CREATE TABLE cmnFuturesMonths (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  FutureProductID INT,
  Month INT
);

CREATE TABLE cmnFutures (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  Ticker VARCHAR(50) UNIQUE,
  FutureID INT,
  Month INT,
  Year INT,
  DeliveryDate DATETIME
);

-- Customers, brokers and portfolios
CREATE TABLE brkCustomers (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  AccountNumber INT,
  CustomerNameAr VARCHAR(256),
  CustomerNameEn VARCHAR(256),
  POBox VARCHAR(50),
  PostalCode VARCHAR(50),
  Address VARCHAR(256)
);

CREATE TABLE cmnInternationalMarketCustomers (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  Customer INT
);

CREATE TABLE cmnInternationalMarketCustomersDetails (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  Customer INT,
  AccountType INT,
  InternalBroker INT NULL,
  FuturesAccount INT NULL,
  MarginAccount INT NULL,
  VariationMarginAccount INT NULL,
  VariationMarginAccountLoss INT NULL
);

CREATE TABLE cmnFuturesCustomersLink (
  TradeNumber VARCHAR(50) PRIMARY KEY,
  CustomerID INT
);

CREATE TABLE cmnFuturesCustomerDetails (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  FutureID INT,
  CustomerCommissionID INT,
  ClosureType INT NOT NULL DEFAULT 1,
  Margin DOUBLE,
  Commission DOUBLE,
  AdditionalCommission DOUBLE NOT NULL DEFAULT 0,
  MinCommission DOUBLE NOT NULL DEFAULT 0
);

CREATE TABLE cmnFuturesBrokerDetails (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  Broker INT,
  FutureID INT,
  Commission DOUBLE,
  MinCommission DOUBLE NOT NULL DEFAULT 0
);

CREATE TABLE cmnFuturesAccountDetails (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  AccountType INT,
  PipAccount INT NULL
);

CREATE TABLE cmnBrokers (
  Broker INT AUTO_INCREMENT PRIMARY KEY,
  AccountNumber INT,
  BrokerNameAr VARCHAR(256),
  BrokerNameEn VARCHAR(256),
  InternationalBroker BOOLEAN NOT NULL DEFAULT 1
);

CREATE TABLE brkInternalBrokers (
  AccountNumber INT PRIMARY KEY,
  IntBrokerNameAr VARCHAR(256)
);

CREATE TABLE prtPortfolios (
  Portfolio INT PRIMARY KEY,
  PortfolioNameAr VARCHAR(256),
  PortfolioNameEn VARCHAR(256)
);

CREATE TABLE cmnTransactionTypes (
  Item INT PRIMARY KEY,
  DescriptionAr VARCHAR(50),
  DescriptionEn VARCHAR(50)
);

CREATE TABLE cmnOptionsPositionTypes (
  ID INT PRIMARY KEY,
  NameAr VARCHAR(50),
  NameEn VARCHAR(50)
);

-- Deals, closures, evaluations and prices
CREATE TABLE prtFuturesPortfolioTransactions (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  OrderID VARCHAR(50) UNIQUE,
  Date DATETIME,
  TradeDate DATETIME,
  DueDate DATETIME,
  FutureID INT,
  OrderType INT,
  positionType INT,
  Quantity INT,
  Price DOUBLE,
  Account INT,
  Exchange VARCHAR(50),
  Commission DOUBLE,
  Amount DOUBLE,
  Status INT NOT NULL DEFAULT 0,
  Broker INT,
  BrokerCommission DOUBLE,
  BrokerPrice DOUBLE,
  BrokerAmount DOUBLE,
  RefID VARCHAR(50)
);

CREATE TABLE prtFuturesDealsClosure (
  id INT AUTO_INCREMENT PRIMARY KEY,
  date DATETIME,
  status INT NOT NULL DEFAULT 0
);

CREATE TABLE prtFuturesDealsClosureDetails (
  id INT AUTO_INCREMENT PRIMARY KEY,
  closureId INT,
  openDeal INT,
  openContracts INT,
  closeDeal INT NOT NULL DEFAULT 0,
  closeContracts INT NOT NULL DEFAULT 0
);

CREATE TABLE prtFuturesDealsClosureDetailsTemp (
  id INT PRIMARY KEY,
  closureId INT,
  openDeal INT,
  openContracts INT,
  closeDeal INT,
  closeContracts INT
);

CREATE TABLE prtFuturesDealsEvaluation (
  dealId INT PRIMARY KEY,
  contracts INT,
  lastClosingDate DATETIME,
  lastClosingPrice DOUBLE,
  LastMargin DOUBLE
);

CREATE TABLE prtFuturesEvaluation (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  Date DATETIME,
  DueDate DATETIME,
  Account INT,
  FuturesAccout INT,
  VariationMargin DOUBLE,
  Margin DOUBLE
);

CREATE TABLE prtFuturesClosingPrices (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  Future INT,
  Date DATETIME,
  Price DOUBLE,
  UNIQUE (Future, Date)
);

CREATE TABLE PrtFuturesTransactionsTemp (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  OrderID INT, St VARCHAR(50), Exchange VARCHAR(50), Commodity VARCHAR(50),
  ContractDate VARCHAR(50), OrderSide VARCHAR(50), OrderType VARCHAR(50), Lots INT,
  Price DOUBLE, Price2 DOUBLE, FW VARCHAR(50), FilledLots INT, Num INT, AvgPrice DOUBLE,
  Account VARCHAR(50), User VARCHAR(50), Seq INT, GoodTillDate VARCHAR(50), Reference INT,
  Reason VARCHAR(256), Amount VARCHAR(50), EntryTime VARCHAR(50), Priority VARCHAR(50),
  ESAReference VARCHAR(50), ExecutionID VARCHAR(50), TrigerTime VARCHAR(50),
  OpenClose VARCHAR(50), APIMCode VARCHAR(50), TradeDate DATETIME
);

CREATE TABLE cmnInternationalDeliveredInvoices (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  InvoiceID INT,
  Region INT,
  DeliveringStatus INT NOT NULL DEFAULT 0
);

-- Accounting: the ledger accounts and the vouchers (Status 2 = posted)
CREATE TABLE accAccounts (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  Node INT,
  AccountNumber INT,
  NameAr VARCHAR(256)
);

CREATE TABLE accTransactionHeader (
  transId INT AUTO_INCREMENT PRIMARY KEY,
  VoucherDate DATETIME,
  DueDate DATETIME,
  Status INT NOT NULL DEFAULT 0,
  SysID INT
);

CREATE TABLE accTransactionDetails (
  id INT AUTO_INCREMENT PRIMARY KEY,
  transId INT,
  AccountID INT,
  Debit DOUBLE NOT NULL DEFAULT 0,
  Credit DOUBLE NOT NULL DEFAULT 0
);

-- Lookup rows
INSERT INTO cmnMonthCalendar (Month, NameAr, NameEn, Code) VALUES
  (1, 'يناير', 'January', 'F'), (2, 'فبراير', 'February', 'G'), (3, 'مارس', 'March', 'H'),
  (4, 'أبريل', 'April', 'J'), (5, 'مايو', 'May', 'K'), (6, 'يونيو', 'June', 'M'),
  (7, 'يوليو', 'July', 'N'), (8, 'أغسطس', 'August', 'Q'), (9, 'سبتمبر', 'September', 'U'),
  (10, 'أكتوبر', 'October', 'V'), (11, 'نوفمبر', 'November', 'X'), (12, 'ديسمبر', 'December', 'Z');

INSERT INTO cmnTransactionTypes (Item, DescriptionAr, DescriptionEn) VALUES
  (0, 'شراء', 'Buy'), (1, 'بيع', 'Sell');

INSERT INTO cmnOptionsPositionTypes (ID, NameAr, NameEn) VALUES
  (0, 'فتح مركز', 'Open'), (1, 'إغلاق مركز', 'Close');

INSERT INTO prtMarkets (market, marketAr, marketEn, Region) VALUES
  (1, 'الأسواق الأمريكية للعقود الآجلة', 'US futures markets', 2),
  (2, 'الأسواق الأوروبية للعقود الآجلة', 'European futures markets', 2);

INSERT INTO cmnInternationalMarkets (ID, Market) VALUES (1, 1), (2, 2);

INSERT INTO cmnInternationalAccountTypes (ID, AccountNumber, AccountNameAr, AccountNameEn, Node, Marginable, ShortSelling, Market) VALUES
  (1, 1, 'محفظة العقود الآجلة', 'Futures portfolio', 1, 1, 1, 1);

INSERT INTO cmnCurrencies (Currency, NameAr, NameEn, NumberOfDigits, Symbol) VALUES
  (1, 'دولار أمريكي', 'US Dollar', 2, '$');

-- Data-entry procedures: Select, Insert, Update, Delete and the Move* that return the
-- neighbouring id. Columns are always qualified, since a bare name is the parameter.
DELIMITER //

CREATE PROCEDURE cmnFuturesExchanges_Select(ID INT)
BEGIN
  SELECT e.ID, e.Market, e.Exchange FROM cmnFuturesExchanges e WHERE e.ID = ID;
END //
CREATE PROCEDURE cmnFuturesExchanges_Insert(Market INT, Exchange VARCHAR(256))
BEGIN
  INSERT INTO cmnFuturesExchanges (Market, Exchange) VALUES (Market, Exchange);
  CALL cmnFuturesExchanges_Select(LAST_INSERT_ID());
END //
CREATE PROCEDURE cmnFuturesExchanges_Update(Market INT, Exchange VARCHAR(256), Original_ID INT,
  Original_Exchange VARCHAR(256), Original_Market INT, ID INT)
BEGIN
  UPDATE cmnFuturesExchanges e SET e.Market = Market, e.Exchange = Exchange WHERE e.ID = Original_ID;
  CALL cmnFuturesExchanges_Select(ID);
END //
CREATE PROCEDURE cmnFuturesExchanges_Delete(Original_ID INT, Original_Exchange VARCHAR(256), Original_Market INT)
BEGIN
  DELETE FROM cmnFuturesExchanges WHERE cmnFuturesExchanges.ID = Original_ID;
END //
CREATE PROCEDURE cmnFuturesExchanges_MoveFirst()
BEGIN
  SELECT e.ID FROM cmnFuturesExchanges e ORDER BY e.ID LIMIT 1;
END //
CREATE PROCEDURE cmnFuturesExchanges_MoveNext(ID INT)
BEGIN
  SELECT e.ID FROM cmnFuturesExchanges e WHERE e.ID > ID ORDER BY e.ID LIMIT 1;
END //
CREATE PROCEDURE cmnFuturesExchanges_MovePrevious(ID INT)
BEGIN
  SELECT e.ID FROM cmnFuturesExchanges e WHERE e.ID < ID ORDER BY e.ID DESC LIMIT 1;
END //
CREATE PROCEDURE cmnFuturesExchanges_MoveLast()
BEGIN
  SELECT e.ID FROM cmnFuturesExchanges e ORDER BY e.ID DESC LIMIT 1;
END //

CREATE PROCEDURE cmnFuturesProducts_Select(ID INT)
BEGIN
  SELECT p.ID, p.Name, p.Ticker, p.PIP, p.ContractSize, p.DefaultMargin, p.DefaultCommission, p.MinCommssion,
    p.MaxCommission, p.DefaultBrokerCommission, p.Currency, p.Exchange, p.PriceFactor
  FROM cmnFuturesProducts p WHERE p.ID = ID;
END //
CREATE PROCEDURE cmnFuturesProducts_Insert(Name VARCHAR(256), Ticker VARCHAR(50), PIP DOUBLE, ContractSize DOUBLE,
  DefaultMargin DOUBLE, DefaultCommission DOUBLE, MinCommssion DOUBLE, MaxCommission DOUBLE,
  DefaultBrokerCommission DOUBLE, Currency INT, Exchange INT, PriceFactor DOUBLE)
BEGIN
  INSERT INTO cmnFuturesProducts (Name, Ticker, PIP, ContractSize, DefaultMargin, DefaultCommission, MinCommssion,
    MaxCommission, DefaultBrokerCommission, Currency, Exchange, PriceFactor)
  VALUES (Name, Ticker, PIP, ContractSize, DefaultMargin, DefaultCommission, MinCommssion,
    MaxCommission, DefaultBrokerCommission, Currency, Exchange, PriceFactor);
  CALL cmnFuturesProducts_Select(LAST_INSERT_ID());
END //
CREATE PROCEDURE cmnFuturesProducts_Update(Name VARCHAR(256), Ticker VARCHAR(50), PIP DOUBLE, ContractSize DOUBLE,
  DefaultMargin DOUBLE, DefaultCommission DOUBLE, MinCommssion DOUBLE, MaxCommission DOUBLE,
  DefaultBrokerCommission DOUBLE, Currency INT, Exchange INT, PriceFactor DOUBLE, Original_ID INT,
  Original_ContractSize DOUBLE, Original_Currency INT, Original_DefaultBrokerCommission DOUBLE,
  Original_DefaultCommission DOUBLE, Original_DefaultMargin DOUBLE, Original_Exchange INT,
  Original_MaxCommission DOUBLE, Original_MinCommssion DOUBLE, Original_Name VARCHAR(256), Original_PIP DOUBLE,
  Original_PriceFactor DOUBLE, Original_Ticker VARCHAR(50), ID INT)
BEGIN
  UPDATE cmnFuturesProducts p SET p.Name = Name, p.Ticker = Ticker, p.PIP = PIP, p.ContractSize = ContractSize,
    p.DefaultMargin = DefaultMargin, p.DefaultCommission = DefaultCommission, p.MinCommssion = MinCommssion,
    p.MaxCommission = MaxCommission, p.DefaultBrokerCommission = DefaultBrokerCommission, p.Currency = Currency,
    p.Exchange = Exchange, p.PriceFactor = PriceFactor
  WHERE p.ID = Original_ID;
  CALL cmnFuturesProducts_Select(ID);
END //
CREATE PROCEDURE cmnFuturesProducts_Delete(Original_ID INT, Original_ContractSize DOUBLE, Original_Currency INT,
  Original_DefaultBrokerCommission DOUBLE, Original_DefaultCommission DOUBLE, Original_DefaultMargin DOUBLE,
  Original_Exchange INT, Original_MaxCommission DOUBLE, Original_MinCommssion DOUBLE, Original_Name VARCHAR(256),
  Original_PIP DOUBLE, Original_PriceFactor DOUBLE, Original_Ticker VARCHAR(50))
BEGIN
  DELETE FROM cmnFuturesProducts WHERE cmnFuturesProducts.ID = Original_ID;
END //
CREATE PROCEDURE cmnFuturesProducts_MoveFirst()
BEGIN
  SELECT p.ID FROM cmnFuturesProducts p ORDER BY p.ID LIMIT 1;
END //
CREATE PROCEDURE cmnFuturesProducts_MoveNext(ID INT)
BEGIN
  SELECT p.ID FROM cmnFuturesProducts p WHERE p.ID > ID ORDER BY p.ID LIMIT 1;
END //
CREATE PROCEDURE cmnFuturesProducts_MovePrevious(ID INT)
BEGIN
  SELECT p.ID FROM cmnFuturesProducts p WHERE p.ID < ID ORDER BY p.ID DESC LIMIT 1;
END //
CREATE PROCEDURE cmnFuturesProducts_MoveLast()
BEGIN
  SELECT p.ID FROM cmnFuturesProducts p ORDER BY p.ID DESC LIMIT 1;
END //

CREATE PROCEDURE cmnFuturesMonths_Select(ID INT)
BEGIN
  SELECT m.ID, m.FutureProductID, m.Month FROM cmnFuturesMonths m WHERE m.ID = ID;
END //
CREATE PROCEDURE cmnFuturesMonths_Insert(FutureProductID INT, Month INT)
BEGIN
  INSERT INTO cmnFuturesMonths (FutureProductID, Month) VALUES (FutureProductID, Month);
  CALL cmnFuturesMonths_Select(LAST_INSERT_ID());
END //
CREATE PROCEDURE cmnFuturesMonths_Update(FutureProductID INT, Month INT, Original_ID INT, Original_FutureProductID INT,
  Original_Month INT, ID INT)
BEGIN
  UPDATE cmnFuturesMonths m SET m.FutureProductID = FutureProductID, m.Month = Month WHERE m.ID = Original_ID;
  CALL cmnFuturesMonths_Select(ID);
END //
CREATE PROCEDURE cmnFuturesMonths_Delete(Original_ID INT, Original_FutureProductID INT, Original_Month INT)
BEGIN
  DELETE FROM cmnFuturesMonths WHERE cmnFuturesMonths.ID = Original_ID;
END //
CREATE PROCEDURE cmnFuturesMonths_MoveFirst(IDD INT)
BEGIN
  SELECT m.ID FROM cmnFuturesMonths m WHERE m.FutureProductID = IDD ORDER BY m.ID LIMIT 1;
END //
CREATE PROCEDURE cmnFuturesMonths_MoveNext(ID INT, IDD INT)
BEGIN
  SELECT m.ID FROM cmnFuturesMonths m WHERE m.FutureProductID = IDD AND m.ID > ID ORDER BY m.ID LIMIT 1;
END //
CREATE PROCEDURE cmnFuturesMonths_MovePrevious(ID INT, IDD INT)
BEGIN
  SELECT m.ID FROM cmnFuturesMonths m WHERE m.FutureProductID = IDD AND m.ID < ID ORDER BY m.ID DESC LIMIT 1;
END //
CREATE PROCEDURE cmnFuturesMonths_MoveLast(IDD INT)
BEGIN
  SELECT m.ID FROM cmnFuturesMonths m WHERE m.FutureProductID = IDD ORDER BY m.ID DESC LIMIT 1;
END //

CREATE PROCEDURE cmnFutures_Select(ID INT)
BEGIN
  SELECT f.ID, f.Ticker, f.FutureID, f.Month, f.Year, f.DeliveryDate FROM cmnFutures f WHERE f.ID = ID;
END //
CREATE PROCEDURE cmnFutures_Insert(Ticker VARCHAR(50), FutureID INT, Month INT, Year INT, DeliveryDate DATETIME)
BEGIN
  INSERT INTO cmnFutures (Ticker, FutureID, Month, Year, DeliveryDate) VALUES (Ticker, FutureID, Month, Year, DeliveryDate);
  CALL cmnFutures_Select(LAST_INSERT_ID());
END //
CREATE PROCEDURE cmnFutures_Update(Ticker VARCHAR(50), FutureID INT, Month INT, Year INT, DeliveryDate DATETIME,
  Original_ID INT, Original_DeliveryDate DATETIME, Original_FutureID INT, Original_Month INT,
  Original_Ticker VARCHAR(50), Original_Year INT, ID INT)
BEGIN
  UPDATE cmnFutures f SET f.Ticker = Ticker, f.FutureID = FutureID, f.Month = Month, f.Year = Year,
    f.DeliveryDate = DeliveryDate WHERE f.ID = Original_ID;
  CALL cmnFutures_Select(ID);
END //
CREATE PROCEDURE cmnFutures_Delete(Original_ID INT, Original_DeliveryDate DATETIME, Original_FutureID INT,
  Original_Month INT, Original_Ticker VARCHAR(50), Original_Year INT)
BEGIN
  DELETE FROM cmnFutures WHERE cmnFutures.ID = Original_ID;
END //
CREATE PROCEDURE cmnFutures_MoveFirst(IDD INT)
BEGIN
  SELECT f.ID FROM cmnFutures f WHERE f.FutureID = IDD ORDER BY f.ID LIMIT 1;
END //
CREATE PROCEDURE cmnFutures_MoveNext(ID INT, IDD INT)
BEGIN
  SELECT f.ID FROM cmnFutures f WHERE f.FutureID = IDD AND f.ID > ID ORDER BY f.ID LIMIT 1;
END //
CREATE PROCEDURE cmnFutures_MovePrevious(ID INT, IDD INT)
BEGIN
  SELECT f.ID FROM cmnFutures f WHERE f.FutureID = IDD AND f.ID < ID ORDER BY f.ID DESC LIMIT 1;
END //
CREATE PROCEDURE cmnFutures_MoveLast(IDD INT)
BEGIN
  SELECT f.ID FROM cmnFutures f WHERE f.FutureID = IDD ORDER BY f.ID DESC LIMIT 1;
END //

DELIMITER ;

-- The day status (2 = read only) and the users' rights on procedures
CREATE TABLE cmnSystemStatus (
  Date DATETIME PRIMARY KEY,
  Status INT NOT NULL DEFAULT 0
);

CREATE TABLE cmnUserRights (
  UserID INT,
  ProcedureID INT,
  RightType INT,
  PRIMARY KEY (UserID, ProcedureID, RightType)
);

DELIMITER //

CREATE PROCEDURE prtFuturesPortfolioTransactions_Select(ID INT)
BEGIN
  SELECT t.ID, t.OrderID, t.Date, t.TradeDate, t.DueDate, t.FutureID, t.OrderType, t.positionType, t.Quantity, t.Price,
    t.Account, t.Exchange, t.Commission, t.Amount, t.Status, t.Broker, t.BrokerCommission, t.BrokerPrice, t.BrokerAmount
  FROM prtFuturesPortfolioTransactions t WHERE t.ID = ID;
END //
CREATE PROCEDURE prtFuturesPortfolioTransactions_Insert(OrderID VARCHAR(50), Date DATETIME, TradeDate DATETIME,
  DueDate DATETIME, FutureID INT, OrderType INT, positionType INT, Quantity INT, Price DOUBLE, Account INT,
  Exchange VARCHAR(50), Commission DOUBLE, Amount DOUBLE, Status INT, Broker INT, BrokerCommission DOUBLE,
  BrokerPrice DOUBLE, BrokerAmount DOUBLE)
BEGIN
  INSERT INTO prtFuturesPortfolioTransactions (OrderID, Date, TradeDate, DueDate, FutureID, OrderType, positionType,
    Quantity, Price, Account, Exchange, Commission, Amount, Status, Broker, BrokerCommission, BrokerPrice, BrokerAmount)
  VALUES (OrderID, Date, TradeDate, DueDate, FutureID, OrderType, positionType, Quantity, Price, Account, Exchange,
    Commission, Amount, IFNULL(Status, 0), Broker, BrokerCommission, BrokerPrice, BrokerAmount);
  CALL prtFuturesPortfolioTransactions_Select(LAST_INSERT_ID());
END //
CREATE PROCEDURE prtFuturesPortfolioTransactions_Update(OrderID VARCHAR(50), Date DATETIME, TradeDate DATETIME,
  DueDate DATETIME, FutureID INT, OrderType INT, positionType INT, Quantity INT, Price DOUBLE, Account INT,
  Exchange VARCHAR(50), Commission DOUBLE, Amount DOUBLE, Status INT, Broker INT, BrokerCommission DOUBLE,
  BrokerPrice DOUBLE, BrokerAmount DOUBLE, Original_ID INT, Original_Account INT, Original_Amount DOUBLE,
  Original_Broker INT, Original_BrokerAmount DOUBLE, Original_BrokerCommission DOUBLE, Original_BrokerPrice DOUBLE,
  Original_Commission DOUBLE, Original_Date DATETIME, Original_DueDate DATETIME, Original_Exchange VARCHAR(50),
  Original_FutureID INT, Original_OrderID VARCHAR(50), Original_OrderType INT, Original_Price DOUBLE,
  Original_Quantity INT, Original_Status INT, Original_TradeDate DATETIME, Original_positionType INT, ID INT)
BEGIN
  UPDATE prtFuturesPortfolioTransactions t SET t.OrderID = OrderID, t.Date = Date, t.TradeDate = TradeDate,
    t.DueDate = DueDate, t.FutureID = FutureID, t.OrderType = OrderType, t.positionType = positionType,
    t.Quantity = Quantity, t.Price = Price, t.Account = Account, t.Exchange = Exchange, t.Commission = Commission,
    t.Amount = Amount, t.Status = IFNULL(Status, 0), t.Broker = Broker, t.BrokerCommission = BrokerCommission,
    t.BrokerPrice = BrokerPrice, t.BrokerAmount = BrokerAmount
  WHERE t.ID = Original_ID;
  CALL prtFuturesPortfolioTransactions_Select(ID);
END //
CREATE PROCEDURE prtFuturesPortfolioTransactions_Delete(Original_ID INT, Original_Account INT, Original_Amount DOUBLE,
  Original_Broker INT, Original_BrokerAmount DOUBLE, Original_BrokerCommission DOUBLE, Original_BrokerPrice DOUBLE,
  Original_Commission DOUBLE, Original_Date DATETIME, Original_DueDate DATETIME, Original_Exchange VARCHAR(50),
  Original_FutureID INT, Original_OrderID VARCHAR(50), Original_OrderType INT, Original_Price DOUBLE,
  Original_Quantity INT, Original_Status INT, Original_TradeDate DATETIME, Original_positionType INT)
BEGIN
  DELETE FROM prtFuturesPortfolioTransactions WHERE prtFuturesPortfolioTransactions.ID = Original_ID;
END //
CREATE PROCEDURE prtFuturesPortfolioTransactions_MoveFirst()
BEGIN
  SELECT t.ID FROM prtFuturesPortfolioTransactions t ORDER BY t.ID LIMIT 1;
END //
CREATE PROCEDURE prtFuturesPortfolioTransactions_MoveNext(ID INT)
BEGIN
  SELECT t.ID FROM prtFuturesPortfolioTransactions t WHERE t.ID > ID ORDER BY t.ID LIMIT 1;
END //
CREATE PROCEDURE prtFuturesPortfolioTransactions_MovePrevious(ID INT)
BEGIN
  SELECT t.ID FROM prtFuturesPortfolioTransactions t WHERE t.ID < ID ORDER BY t.ID DESC LIMIT 1;
END //
CREATE PROCEDURE prtFuturesPortfolioTransactions_MoveLast()
BEGIN
  SELECT t.ID FROM prtFuturesPortfolioTransactions t ORDER BY t.ID DESC LIMIT 1;
END //

DELIMITER ;

DELIMITER //

-- Open contracts (closure rows not closed yet) of contracts delivered on or before the date.
CREATE PROCEDURE GetExpiredOpenContracts(Date DATETIME)
BEGIN
  SELECT t.ID, t.OrderID, t.TradeDate, t.OrderType, t.Price, b.AccountNumber, b.CustomerNameAr, f.Ticker, p.Name,
    f.DeliveryDate, SUM(d.openContracts) AS openContracts
  FROM prtFuturesDealsClosureDetails d
    INNER JOIN prtFuturesPortfolioTransactions t ON d.openDeal = t.ID
    INNER JOIN cmnFutures f ON t.FutureID = f.ID
    INNER JOIN cmnFuturesProducts p ON f.FutureID = p.ID
    INNER JOIN cmnInternationalMarketCustomersDetails a ON t.Account = a.ID
    INNER JOIN cmnInternationalMarketCustomers c ON a.Customer = c.ID
    INNER JOIN brkCustomers b ON c.Customer = b.ID
  WHERE d.closeDeal = 0 AND f.DeliveryDate <= Date
  GROUP BY t.ID, t.OrderID, t.TradeDate, t.OrderType, t.Price, b.AccountNumber, b.CustomerNameAr, f.Ticker, p.Name, f.DeliveryDate;
END //

DELIMITER ;

-- Evaluation of a position: one account in one contract as of a date. Posted deals (Status 2)
-- count; the _Virtual procedures also count deals not posted yet (Status below 2).
DELIMITER //

-- Whether a closure row counts as closed on the date: both its deals count (posted, or any in a
-- virtual evaluation) and both were traded by then.
CREATE FUNCTION FuturesClosureCounts(closure INT, asOf DATETIME, isVirtual INT) RETURNS INT READS SQL DATA
BEGIN
  RETURN EXISTS (SELECT 1 FROM prtFuturesDealsClosureDetails d
    INNER JOIN prtFuturesPortfolioTransactions o ON d.openDeal = o.ID
    INNER JOIN prtFuturesPortfolioTransactions c ON d.closeDeal = c.ID
    WHERE d.id = closure AND GREATEST(o.TradeDate, c.TradeDate) <= asOf
      AND (o.Status = 2 OR (isVirtual = 1 AND o.Status < 2)) AND (c.Status = 2 OR (isVirtual = 1 AND c.Status < 2)));
END //

-- The contracts of a deal still open on the date: those of its closure rows, on either side, that
-- do not count as closed then, or its whole quantity when no closure row names it yet.
CREATE FUNCTION FuturesOpenContracts(deal INT, asOf DATETIME, isVirtual INT) RETURNS INT READS SQL DATA
BEGIN
  IF NOT EXISTS (SELECT 1 FROM prtFuturesDealsClosureDetails d WHERE d.openDeal = deal OR d.closeDeal = deal) THEN
    RETURN (SELECT t.Quantity FROM prtFuturesPortfolioTransactions t WHERE t.ID = deal);
  END IF;
  RETURN (SELECT IFNULL(SUM(CASE WHEN d.openDeal = deal THEN d.openContracts ELSE d.closeContracts END), 0)
    FROM prtFuturesDealsClosureDetails d
    WHERE (d.openDeal = deal OR d.closeDeal = deal) AND NOT FuturesClosureCounts(d.id, asOf, isVirtual));
END //

-- Cost of the open contracts (buys positive, sells negative) per unit of the contract.
CREATE PROCEDURE FuturesCost(account INT, future INT, asOf DATETIME, isVirtual INT, broker INT)
BEGIN
  SELECT IFNULL(SUM(CASE WHEN t.OrderType = 0 THEN 1 ELSE -1 END * FuturesOpenContracts(t.ID, asOf, isVirtual) * t.Price), 0) AS TotalCost
  FROM prtFuturesPortfolioTransactions t
  WHERE t.Account = account AND t.FutureID = future AND t.Date <= asOf
    AND (t.Status = 2 OR (isVirtual = 1 AND t.Status < 2)) AND (broker IS NULL OR t.Broker = broker);
END //

-- Profit or loss of the closed contracts per unit of the contract: the closures that count on the date.
CREATE FUNCTION FuturesRealizedPL(account INT, future INT, asOf DATETIME, isVirtual INT, broker INT) RETURNS DOUBLE READS SQL DATA
BEGIN
  RETURN (SELECT IFNULL(SUM(d.closeContracts * CASE WHEN o.OrderType = 0 THEN c.Price - o.Price ELSE o.Price - c.Price END), 0)
  FROM prtFuturesDealsClosureDetails d
    INNER JOIN prtFuturesPortfolioTransactions o ON d.openDeal = o.ID
    INNER JOIN prtFuturesPortfolioTransactions c ON d.closeDeal = c.ID
  WHERE o.Account = account AND o.FutureID = future AND FuturesClosureCounts(d.id, asOf, isVirtual) AND (broker IS NULL OR o.Broker = broker));
END //

CREATE PROCEDURE FuturesPositionEvaluation(account INT, future INT, asOf DATETIME, isVirtual INT, broker INT)
BEGIN
  SELECT SUM(CASE WHEN t.OrderType = 0 THEN t.Quantity ELSE -t.Quantity END) AS quantity,
    p.Name, p.ContractSize, cur.NumberOfDigits, f.Month, f.Year, f.DeliveryDate, f.Ticker,
    (SELECT cp.Price FROM prtFuturesClosingPrices cp WHERE cp.Future = future AND cp.Date <= asOf ORDER BY cp.Date DESC LIMIT 1) AS Price,
    (SELECT MAX(cp.Date) FROM prtFuturesClosingPrices cp WHERE cp.Future = future AND cp.Date <= asOf) AS Date,
    SUM(t.Commission) AS Commission, SUM(t.BrokerCommission) AS BrokerCommission,
    SUM(CASE WHEN t.OrderType = 0 THEN 1 ELSE -1 END * FuturesOpenContracts(t.ID, asOf, isVirtual) * t.Price) * p.ContractSize AS Cost,
    FuturesRealizedPL(account, future, asOf, isVirtual, broker) * p.ContractSize AS RealizedPL,
    p.DefaultMargin,
    IFNULL((SELECT cd.Margin FROM cmnFuturesCustomerDetails cd WHERE cd.CustomerCommissionID = account AND cd.FutureID = p.ID LIMIT 1), p.DefaultMargin) AS Margin
  FROM prtFuturesPortfolioTransactions t
    INNER JOIN cmnFutures f ON t.FutureID = f.ID
    INNER JOIN cmnFuturesProducts p ON f.FutureID = p.ID
    LEFT JOIN cmnCurrencies cur ON p.Currency = cur.Currency
  WHERE t.Account = account AND t.FutureID = future AND t.Date <= asOf
    AND (t.Status = 2 OR (isVirtual = 1 AND t.Status < 2)) AND (broker IS NULL OR t.Broker = broker)
  GROUP BY p.ID, p.Name, p.ContractSize, cur.NumberOfDigits, f.Month, f.Year, f.DeliveryDate, f.Ticker, p.DefaultMargin;
END //

CREATE PROCEDURE rptFuturesPortfolioEvaluation(account INT, future INT, Date DATETIME)
BEGIN
  CALL FuturesPositionEvaluation(account, future, Date, 0, NULL);
END //
CREATE PROCEDURE rptFuturesPortfolioEvaluation_Virtual(account INT, future INT, Date DATETIME)
BEGIN
  CALL FuturesPositionEvaluation(account, future, Date, 1, NULL);
END //
CREATE PROCEDURE rptFuturesBrokerPortfolioEvaluation(account INT, future INT, Date DATETIME, Broker INT)
BEGIN
  CALL FuturesPositionEvaluation(account, future, Date, 0, Broker);
END //
CREATE PROCEDURE rptFuturesBrokerPortfolioEvaluation_Virtual(account INT, future INT, Date DATETIME, Broker INT)
BEGIN
  CALL FuturesPositionEvaluation(account, future, Date, 1, Broker);
END //
CREATE PROCEDURE rptFutureCost(future INT, account INT, date DATETIME)
BEGIN
  CALL FuturesCost(account, future, date, 0, NULL);
END //
CREATE PROCEDURE rptFutureCost_Virtual(future INT, account INT, date DATETIME)
BEGIN
  CALL FuturesCost(account, future, date, 1, NULL);
END //
CREATE PROCEDURE rptFutureRealizedPL(future INT, account INT, date DATETIME)
BEGIN
  SELECT FuturesRealizedPL(account, future, date, 0, NULL) AS PL;
END //
CREATE PROCEDURE rptFutureRealizedPL_Virtual(future INT, account INT, date DATETIME)
BEGIN
  SELECT FuturesRealizedPL(account, future, date, 1, NULL) AS PL;
END //

-- The open and close legs of a customer's deals in a contract traded between the dates.
CREATE PROCEDURE rptFuturesPortfolioDetails(PortfolioType INT, Date DATETIME, ToDate DATETIME, Future INT, Portfolio VARCHAR(50))
BEGIN
  SELECT o.OrderID, d.openDeal, d.openContracts, d.closeDeal, d.closeContracts, o.Amount, c.Amount AS CloseAmount,
    o.OrderType, c.OrderType AS CloseOrderType, p.Ticker AS ProductTicker, p.Name, f.DeliveryDate, p.ContractSize,
    o.Commission, o.BrokerCommission, c.Commission AS CloseCommission, c.BrokerCommission AS ColseBrokerCommission,
    o.TradeDate, c.TradeDate AS CloseTradeDate, h.date, ot.DescriptionAr, ct.DescriptionAr AS ClosedTypeDescription,
    o.Quantity, c.Quantity AS ColseQuantity, o.Price, c.Price AS ClosingPrice, c.ID AS CloseID
  FROM prtFuturesDealsClosureDetails d
    INNER JOIN prtFuturesPortfolioTransactions o ON d.openDeal = o.ID
    LEFT JOIN prtFuturesPortfolioTransactions c ON d.closeDeal = c.ID
    LEFT JOIN prtFuturesDealsClosure h ON d.closureId = h.id
    INNER JOIN cmnFutures f ON o.FutureID = f.ID
    INNER JOIN cmnFuturesProducts p ON f.FutureID = p.ID
    INNER JOIN cmnTransactionTypes ot ON o.OrderType = ot.Item
    LEFT JOIN cmnTransactionTypes ct ON c.OrderType = ct.Item
    INNER JOIN cmnInternationalMarketCustomersDetails a ON o.Account = a.ID
    INNER JOIN cmnInternationalAccountTypes ty ON a.AccountType = ty.ID
    INNER JOIN cmnInternationalMarketCustomers mc ON a.Customer = mc.ID
    INNER JOIN brkCustomers b ON mc.Customer = b.ID
  WHERE b.AccountNumber = Portfolio AND ty.AccountNumber = PortfolioType AND o.FutureID = Future
    AND o.TradeDate BETWEEN Date AND ToDate;
END //

DELIMITER ;

-- Closing: a deal's closure rows hold the contracts it opened (closeDeal 0 while open) and,
-- once closed, the deal that closed them. A deal is fully closed when its closed rows and the
-- contracts it closed add up to its quantity.
CREATE TABLE cmnSettings (
  SystemID INT,
  MarketID INT,
  Category INT,
  Value VARCHAR(256),
  PRIMARY KEY (SystemID, MarketID, Category)
);

-- The posting type (FututrsPostingType: 0 Normal) of the futures market
INSERT INTO cmnSettings (SystemID, MarketID, Category, Value) VALUES (1, 1, 1, '0');

DELIMITER //

CREATE FUNCTION FuturesClosedContracts(deal INT) RETURNS INT READS SQL DATA
BEGIN
  RETURN (SELECT IFNULL(SUM(d.openContracts), 0) FROM prtFuturesDealsClosureDetails d WHERE d.openDeal = deal AND d.closeContracts <> 0)
    + (SELECT IFNULL(SUM(d.closeContracts), 0) FROM prtFuturesDealsClosureDetails d WHERE d.closeDeal = deal);
END //

-- Deals not fully closed, oldest first; openContracts 0 when no open row is recorded yet.
CREATE PROCEDURE GetFuturesOpenDeals()
BEGIN
  SELECT t.ID, t.FutureID AS futureID, t.Account AS account, t.RefID, t.OrderType AS orderType,
    (SELECT IFNULL(SUM(d.openContracts), 0) FROM prtFuturesDealsClosureDetails d WHERE d.openDeal = t.ID AND d.closeDeal = 0) AS openContracts,
    t.Quantity
  FROM prtFuturesPortfolioTransactions t
  WHERE t.Status <> 4 AND FuturesClosedContracts(t.ID) < t.Quantity
  ORDER BY t.TradeDate, t.ID;
END //

CREATE PROCEDURE GetFuturesOpenDeals_ManualList(customer VARCHAR(50))
BEGIN
  SELECT t.OrderID, t.TradeDate, b.AccountNumber, b.CustomerNameAr, f.Ticker, t.OrderType, t.Quantity, t.Price,
    ty.AccountNameAr, t.ID, t.Account, t.FutureID,
    (SELECT IFNULL(SUM(d.openContracts), 0) FROM prtFuturesDealsClosureDetails d WHERE d.openDeal = t.ID AND d.closeDeal = 0) AS openContracts,
    t.RefID
  FROM prtFuturesPortfolioTransactions t
    INNER JOIN cmnFutures f ON t.FutureID = f.ID
    INNER JOIN cmnInternationalMarketCustomersDetails a ON t.Account = a.ID
    INNER JOIN cmnInternationalAccountTypes ty ON a.AccountType = ty.ID
    INNER JOIN cmnInternationalMarketCustomers c ON a.Customer = c.ID
    INNER JOIN brkCustomers b ON c.Customer = b.ID
  WHERE t.Status <> 4 AND FuturesClosedContracts(t.ID) < t.Quantity AND (customer IS NULL OR b.AccountNumber = customer)
  ORDER BY t.TradeDate, t.ID;
END //
CREATE PROCEDURE GetFuturesOpenDeals_Manual()
BEGIN
  CALL GetFuturesOpenDeals_ManualList(NULL);
END //
CREATE PROCEDURE GetFuturesOpenDeals_Manual_ForCustomer(Customer VARCHAR(50))
BEGIN
  CALL GetFuturesOpenDeals_ManualList(Customer);
END //

-- The opposite deals of an account in a contract that a deal can close: each open row, FIFO
-- oldest first, LIFO newest first. Deals are closed oldest first, so a deal with no closure row
-- yet is a later one; manual closing (withNew) lists it too, whole (closureId 0).
CREATE PROCEDURE FuturesDealsToClose(account INT, future INT, orderType INT, broker VARCHAR(50), lifo INT, exceptDeal INT, withNew INT)
BEGIN
  SELECT t.OrderID, t.TradeDate, f.Ticker, t.Quantity, t.Price, t.ID, IFNULL(d.openContracts, 0) AS OpenContracts,
    IFNULL(d.id, 0) AS closureId, IFNULL(d.openDeal, 0) AS dealId
  FROM prtFuturesPortfolioTransactions t
    INNER JOIN cmnFutures f ON t.FutureID = f.ID
    LEFT JOIN prtFuturesDealsClosureDetails d ON d.openDeal = t.ID AND d.closeDeal = 0
  WHERE t.Account = account AND t.FutureID = future AND t.OrderType = orderType AND t.Status <> 4
    AND (broker IS NULL OR t.RefID = broker) AND (exceptDeal IS NULL OR t.ID <> exceptDeal)
    AND (d.id IS NOT NULL OR (withNew = 1 AND NOT EXISTS (SELECT 1 FROM prtFuturesDealsClosureDetails x WHERE x.openDeal = t.ID OR x.closeDeal = t.ID)))
  ORDER BY CASE WHEN lifo = 1 THEN -TO_DAYS(t.TradeDate) ELSE TO_DAYS(t.TradeDate) END, CASE WHEN lifo = 1 THEN -t.ID ELSE t.ID END;
END //
CREATE PROCEDURE GetFuturesDealsToClose(future INT, account INT, orderType INT)
BEGIN
  CALL FuturesDealsToClose(account, future, orderType, NULL, 0, NULL, 0);
END //
CREATE PROCEDURE GetFuturesDealsToClose_LIFO(future INT, account INT, orderType INT)
BEGIN
  CALL FuturesDealsToClose(account, future, orderType, NULL, 1, NULL, 0);
END //
CREATE PROCEDURE GetFuturesDealsToClose_ByBroker(future INT, account INT, Broker VARCHAR(50), orderType INT)
BEGIN
  CALL FuturesDealsToClose(account, future, orderType, Broker, 0, NULL, 0);
END //
CREATE PROCEDURE GetFuturesDealsToClose_LIFO_ByBroker(future INT, account INT, Broker VARCHAR(50), orderType INT)
BEGIN
  CALL FuturesDealsToClose(account, future, orderType, Broker, 1, NULL, 0);
END //
CREATE PROCEDURE GetFuturesDealsToClose_Manual(account INT, orderType INT, future INT, id INT)
BEGIN
  CALL FuturesDealsToClose(account, future, orderType, NULL, 0, id, 1);
END //
CREATE PROCEDURE GetFuturesDealsToClose_Manual_ByBroker(account INT, orderType INT, future INT, id INT, Broker VARCHAR(50))
BEGIN
  CALL FuturesDealsToClose(account, future, orderType, Broker, 0, id, 1);
END //

CREATE PROCEDURE OpenFuturesPosition(closureId INT, openDeal INT, openContracts INT)
BEGIN
  INSERT INTO prtFuturesDealsClosureDetails (closureId, openDeal, openContracts, closeDeal, closeContracts)
  VALUES (closureId, openDeal, openContracts, 0, 0);
  SELECT LAST_INSERT_ID() AS id;
END //

-- Closes contracts of an open row; the row then holds just the contracts it closed.
CREATE PROCEDURE CloseFuturesPosition(ID INT, closeDeal INT, closeContracts INT)
BEGIN
  UPDATE prtFuturesDealsClosureDetails d SET d.closeDeal = closeDeal, d.closeContracts = closeContracts,
    d.openContracts = closeContracts WHERE d.id = ID;
END //

CREATE PROCEDURE prtFuturesDealsClosure_select(date DATETIME)
BEGIN
  SELECT h.id FROM prtFuturesDealsClosure h WHERE h.date = date AND h.status = 0;
END //
CREATE PROCEDURE prtFuturesDealsClosure_Insert(date DATETIME, status INT)
BEGIN
  INSERT INTO prtFuturesDealsClosure (date, status) VALUES (date, status);
  SELECT LAST_INSERT_ID() AS id;
END //

-- Posted deals with contracts open on the date, with their margin per contract.
CREATE PROCEDURE GetFuturesOpenDealsForEvaluation(Date DATETIME)
BEGIN
  SELECT t.ID AS dealId, t.Account, t.FutureID, t.OrderType, FuturesOpenContracts(t.ID, Date, 0) AS OpenContracts, t.Price,
    (SELECT cd.Margin FROM cmnFuturesCustomerDetails cd WHERE cd.CustomerCommissionID = t.Account AND cd.FutureID = f.FutureID LIMIT 1) AS margin,
    p.DefaultMargin AS defaultMargin, p.ContractSize
  FROM prtFuturesPortfolioTransactions t
    INNER JOIN cmnFutures f ON t.FutureID = f.ID
    INNER JOIN cmnFuturesProducts p ON f.FutureID = p.ID
  WHERE t.Status = 2 AND t.Date <= Date AND FuturesOpenContracts(t.ID, Date, 0) > 0;
END //

-- A deal as the posting marks it to market on the date: its open contracts (closures by deals not
-- posted yet count), the customer's margin a contract (the product's default when none), the
-- last closing price, and the contracts of its closure rows closed in this posting (either deal
-- not posted yet), on either side, with their value at the row's closing deal's price.
CREATE PROCEDURE GetFuturesDealForPosting(ID INT, Date DATETIME)
BEGIN
  SELECT t.Account, t.FutureID, t.OrderType, t.Price, a.AccountType, IFNULL(p.ContractSize, 0) AS ContractSize,
    FuturesOpenContracts(t.ID, Date, 1) AS OpenContracts,
    IFNULL((SELECT cd.Margin FROM cmnFuturesCustomerDetails cd WHERE cd.CustomerCommissionID = t.Account AND cd.FutureID = p.ID LIMIT 1), IFNULL(p.DefaultMargin, 0)) AS ContractMargin,
    (SELECT cp.Price FROM prtFuturesClosingPrices cp WHERE cp.Future = t.FutureID AND cp.Date <= Date ORDER BY cp.Date DESC LIMIT 1) AS ClosingPrice,
    closed.Contracts AS ClosedContracts, closed.Value AS ClosedValue
  FROM (SELECT IFNULL(SUM(r.closeContracts), 0) AS Contracts, IFNULL(SUM(r.closeContracts * c.Price), 0) AS Value
      FROM prtFuturesDealsClosureDetails r INNER JOIN prtFuturesPortfolioTransactions o ON r.openDeal = o.ID
        INNER JOIN prtFuturesPortfolioTransactions c ON r.closeDeal = c.ID
      WHERE ID IN (r.openDeal, r.closeDeal) AND (o.Status = 0 OR c.Status = 0)) closed,
    prtFuturesPortfolioTransactions t INNER JOIN cmnInternationalMarketCustomersDetails a ON t.Account = a.ID
    INNER JOIN cmnFutures f ON t.FutureID = f.ID INNER JOIN cmnFuturesProducts p ON f.FutureID = p.ID WHERE t.ID = ID;
END //

DELIMITER ;

-- Commission ranges of brokers' market accounts (read by the import's commission by ranges)
CREATE TABLE cmnCommissionRanges (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  OwnerType INT,
  Account INT,
  TransactionType INT,
  CommissionType INT,
  UseSlices BOOLEAN NOT NULL DEFAULT 0,
  OnPrincipalAmount BOOLEAN NOT NULL DEFAULT 0,
  Commission DOUBLE,
  Amount DOUBLE,
  AdditionalCommission DOUBLE NOT NULL DEFAULT 0
);
