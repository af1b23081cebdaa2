-- Stock Control database (SQL Server). Stamps are yyyyMMddHHmm strings (sqlDB.dbDate), periods yyyyMM.

CREATE TABLE mstUserGroup (
    UserGroupID int IDENTITY(1,1) PRIMARY KEY,
    strUserGroup varchar(50) NOT NULL,
    SystemStockControl varchar(50) NULL
);

CREATE TABLE mstUserGroupSuperbowl (
    UserGroupID int IDENTITY(1,1) PRIMARY KEY,
    strUserGroup varchar(50) NOT NULL,
    SystemSuperbowl varchar(50) NULL,
    intLevel int NULL
);

CREATE TABLE mstUser (
    UserID int IDENTITY(1,1) PRIMARY KEY,
    strUserName varchar(100) NOT NULL,
    strDomainLogin varchar(100) NOT NULL,
    refUserGroupID int NULL,
    refUserGroupSuperbowlID int NULL,
    strLastUser varchar(100) NULL,
    dtStamp varchar(14) NULL
);

CREATE TABLE mstUsageLog (
    UsageLogID int IDENTITY(1,1) PRIMARY KEY,
    mstUserID int NOT NULL,
    dtStamp varchar(14) NOT NULL,
    strSystem varchar(50) NOT NULL
);

CREATE TABLE mstPrincipal (
    PrincipalID int IDENTITY(1,1) PRIMARY KEY,
    strPrincipal varchar(100) NOT NULL,
    strFYStart varchar(6) NULL,
    strFYEnd varchar(6) NULL
);

CREATE TABLE mstBrand (
    BrandID int IDENTITY(1,1) PRIMARY KEY,
    strBrand varchar(100) NOT NULL,
    intLeadMonths int NOT NULL DEFAULT 0,
    dblVariance float NOT NULL DEFAULT 2.5,
    refBrandManagerID int NULL,
    refBrandManager2ID int NULL,
    refPrincipalID int NULL,
    strLastUser varchar(100) NULL,
    dtStamp varchar(14) NULL,
    blnActive bit NOT NULL DEFAULT 1
);

CREATE TABLE mstProduct (
    strProdCode varchar(20) PRIMARY KEY,
    strProductDesc varchar(100) NULL,
    strLongProdDesc varchar(200) NULL,
    refBrandID int NOT NULL,
    intPack int NOT NULL DEFAULT 1,
    intSize int NOT NULL DEFAULT 0,
    dblFlat float NOT NULL DEFAULT 1,
    strCategory2 varchar(50) NOT NULL DEFAULT '',
    strBrandVarietal varchar(50) NOT NULL DEFAULT '',
    blnActive bit NOT NULL DEFAULT 1
);

CREATE TABLE mstPeriod (
    strPeriod varchar(6) PRIMARY KEY,
    intCalendarYear int NOT NULL,
    intCalendarMonth int NOT NULL
);

CREATE TABLE stkProductPeriod (
    mstProdCode varchar(5) NOT NULL,
    mstPeriod varchar(6) NOT NULL,
    dblOpening float NOT NULL DEFAULT 0,
    dblQF float NOT NULL DEFAULT 0,
    dblBMA float NOT NULL DEFAULT 0,
    dblActual float NOT NULL DEFAULT 0,
    dblOrders float NOT NULL DEFAULT 0,
    dblReceipts float NOT NULL DEFAULT 0,
    dblExports float NOT NULL DEFAULT 0,
    dblDamages float NOT NULL DEFAULT 0,
    dblRepack float NOT NULL DEFAULT 0,
    dblClosing float NOT NULL DEFAULT 0,
    dblMonths float NOT NULL DEFAULT 0,
    strLastUser varchar(100) NULL,
    dtStamp varchar(14) NULL,
    strLastUserSM varchar(100) NULL,
    dtStampSM varchar(14) NULL,
    dblOpeningImports float NOT NULL DEFAULT 0,
    PRIMARY KEY (mstProdCode, mstPeriod)
);

CREATE TABLE stk9L (
    mstBrandID int NOT NULL,
    mstPeriod varchar(6) NOT NULL,
    dblOpening float NULL,
    dblQF float NULL,
    dblBMA float NULL,
    dblActual float NULL,
    dblOrders float NULL,
    dblReceipts float NULL,
    dblExports float NULL,
    dblDamages float NULL,
    dblRepack float NULL,
    dblClosing float NULL,
    dblMonths float NULL,
    strCategory2 varchar(50) NULL,
    strBrandVarietal varchar(50) NULL,
    dblOpeningImports float NULL
);

CREATE TABLE stkConfirm (
    mstProdCode varchar(5) NOT NULL,
    mstPeriod varchar(6) NOT NULL,
    dbl1 float, dbl2 float, dbl3 float, dbl4 float, dbl5 float, dbl6 float,
    dbl7 float, dbl8 float, dbl9 float, dbl10 float, dbl11 float, dbl12 float,
    strLastUser varchar(100) NULL,
    dtStamp varchar(14) NULL
);

CREATE TABLE stkConfirmSM (
    mstProdCode varchar(5) NOT NULL,
    mstPeriod varchar(6) NOT NULL,
    dbl1 float, dbl2 float, dbl3 float, dbl4 float, dbl5 float, dbl6 float,
    dbl7 float, dbl8 float, dbl9 float, dbl10 float, dbl11 float, dbl12 float,
    strLastUser varchar(100) NULL,
    dtStamp varchar(14) NULL
);

-- ImportList reads the columns by position: the period, one bln column per import step, then the stamp.
CREATE TABLE stkImportLog (
    mstPeriod varchar(6) PRIMARY KEY,
    blnCognos14 bit NOT NULL DEFAULT 0,
    blnStock bit NOT NULL DEFAULT 0,
    strLastUser varchar(100) NULL,
    dtStamp varchar(14) NULL
);

-- The Cognos 14 extract, staged line by line.
CREATE TABLE stgCognos14 (
    doctype varchar(10) NULL,
    docno float NULL,
    cusno float NULL,
    cusname varchar(100) NULL,
    rep float NULL,
    period varchar(6) NULL,
    movement varchar(20) NULL,
    prodcode varchar(20) NULL,
    proddesc varchar(100) NULL,
    packs float NULL,
    packsize float NULL,
    units float NULL,
    ninelce float NULL,
    ordernum varchar(20) NULL,
    nett float NULL,
    measure varchar(20) NULL,
    gsv float NULL,
    dblNettEx float NULL
);

CREATE TABLE mstBranch (
    BranchID int IDENTITY(1,1) PRIMARY KEY,
    strCode varchar(10) NOT NULL,
    strBranch varchar(50) NULL
);

CREATE TABLE mstCustomer (
    strCustomerNo varchar(20) PRIMARY KEY,
    strCustomerName varchar(100) NULL,
    refBranchID int NOT NULL
);

CREATE TABLE dwfSales (
    refPeriod varchar(6) NOT NULL,
    refProdCode varchar(20) NOT NULL,
    refCustomerNo varchar(20) NOT NULL,
    lngUnitsTotal float NOT NULL DEFAULT 0,
    dbl9l float NOT NULL DEFAULT 0,
    dbl9lTotal float NOT NULL DEFAULT 0
);

CREATE TABLE dwfQF (
    strPeriod varchar(6) NOT NULL,
    strProdCode varchar(20) NOT NULL,
    strCustomerNo varchar(20) NOT NULL,
    dblBudget9l float NULL,
    dblPercentage float NULL,
    strLastUser varchar(100) NULL,
    dtStamp varchar(14) NULL
);

CREATE TABLE tmpQFSC (
    strProdCodeF varchar(20) NOT NULL,
    strPeriod varchar(6) NOT NULL,
    dblQF float NULL
);

-- What a fresh install needs: the user groups, the administrator (an account of the sign-in), the periods.
INSERT INTO mstUserGroup (strUserGroup, SystemStockControl) VALUES ('Administrator', 'StockControl');
INSERT INTO mstUserGroup (strUserGroup, SystemStockControl) VALUES ('Brand Manager', 'StockControl');
INSERT INTO mstUserGroup (strUserGroup, SystemStockControl) VALUES ('Shipping', 'StockControl');
INSERT INTO mstUserGroup (strUserGroup, SystemStockControl) VALUES ('Orders', 'StockControl');

INSERT INTO mstUser (strUserName, strDomainLogin, refUserGroupID, strLastUser, dtStamp)
    VALUES ('Administrator', 'CORP\ADMIN', 1, 'setup', '202601010000');

INSERT INTO mstPeriod (strPeriod, intCalendarYear, intCalendarMonth)
    SELECT CAST(y.n * 100 + m.n AS varchar(6)), y.n, m.n
    FROM (VALUES (2005), (2006), (2007), (2008), (2009), (2010), (2011), (2012), (2013), (2014), (2015), (2016), (2017),
                 (2018), (2019), (2020), (2021), (2022), (2023), (2024), (2025), (2026), (2027), (2028), (2029), (2030)) AS y (n)
    CROSS JOIN (VALUES (1), (2), (3), (4), (5), (6), (7), (8), (9), (10), (11), (12)) AS m (n);
