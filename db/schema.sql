-- ZenmeVo database (PostgreSQL 15): the tables the site's stored procedures work on.
-- Names are unquoted (folded to lower case) so the T-SQL text in the site (tblProducts, ItemID ...) finds them.

-- T-SQL joins strings with +; give PostgreSQL the same operator for text.
CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);

-- Dates written by the site are month/day/year.
ALTER DATABASE zenmevo SET datestyle = 'ISO, MDY';

CREATE TABLE tblCountries (
    CountryID integer PRIMARY KEY,          -- 1 USA, 2 Canada; ids up to 5 may ship from the website
    CountryName varchar(50) NOT NULL,
    Abbr varchar(3) NOT NULL
);

CREATE TABLE tblStateProvinces (
    StateProvinceID integer PRIMARY KEY,    -- ids as the pages' state and province lists
    Abbr varchar(3) NOT NULL,
    Name varchar(50) NOT NULL,
    CountryID integer,
    TaxRate numeric(6,4) NOT NULL DEFAULT 0 -- sales tax on orders shipped there
);

CREATE TABLE tblCounties (
    CountyID integer PRIMARY KEY,
    CountyName varchar(50) NOT NULL
);

CREATE TABLE tblShipMethods (
    ShipMethodID integer PRIMARY KEY,
    ShipmentMethodDesc varchar(100) NOT NULL,
    ShipmentMethodCode varchar(20) NOT NULL
);

CREATE TABLE tblPaymentMethods (
    PaymentMethodID integer PRIMARY KEY,    -- 1 credit card, 2 open account, 3 company check
    PaymentMethodDesc varchar(50) NOT NULL
);

CREATE TABLE tblProducts (
    ItemID varchar(25) PRIMARY KEY,
    ProdDesc varchar(200) NOT NULL,
    ProductType varchar(50),
    ItemTypeID integer,
    ItemType varchar(50),
    Status char(1) NOT NULL DEFAULT 'A',    -- 'A' = active
    SetQuantity integer NOT NULL DEFAULT 1, -- pieces in a set; 1 = sold singly only
    SinglePrice numeric(19,4) NOT NULL,     -- retail price of one piece
    SetPrice numeric(19,4),                 -- retail price of a whole set
    ShipWeight numeric(9,3),
    BoreSize numeric(9,4),
    StockSingle integer,
    StockSet integer,
    StockL integer,                         -- StockL and StockR are NULL unless the item is made left and right
    StockR integer
);

CREATE TABLE tblCustomers (
    CustomerID serial PRIMARY KEY,
    UserID varchar(50) NOT NULL,
    Password bytea,                         -- SHA-1 of the UTF-16LE password (20 bytes)
    FirstName varchar(50),
    LastName varchar(50),
    AddressLine1 varchar(100),
    AddressLine2 varchar(100),
    City varchar(50),
    StateProvinceID integer,
    CountryID integer,
    PostalCode varchar(20),
    Email varchar(100),
    Phone varchar(30),
    ERPCustID varchar(20) NOT NULL DEFAULT '',
    CompanyID varchar(20),
    ApprovedDealer boolean NOT NULL DEFAULT false,
    MASCustomerID varchar(20),
    MASCustomerKey integer NOT NULL DEFAULT 0
);

CREATE TABLE tblCarts (
    CartID serial PRIMARY KEY,
    CustomerID integer NOT NULL DEFAULT 0,
    CheckoutStepID integer NOT NULL DEFAULT 0,
    CreatedDate timestamp NOT NULL DEFAULT now(),
    BillERPAddrID integer, BillEmail varchar(100), BillFirstName varchar(50), BillLastName varchar(50),
    BillAddressLine1 varchar(100), BillAddressLine2 varchar(200), BillCity varchar(50),
    BillStateProvinceID integer, BillPostalCode varchar(20), BillCountryID integer, BillCountyID integer,
    BillPhone varchar(30),
    ShipERPAddrID integer, ShipEmail varchar(100), ShipFirstName varchar(50), ShipLastName varchar(50),
    ShipAddressLine1 varchar(100), ShipAddressLine2 varchar(200), ShipCity varchar(50),
    ShipStateProvinceID integer, ShipPostalCode varchar(20), ShipCountryID integer, ShipCountyID integer,
    ShipPhone varchar(30),
    ShipMethodID integer,
    ShipComplete integer NOT NULL DEFAULT 0,
    PaymentMethodID integer,
    MASCreditLimitUsed integer NOT NULL DEFAULT 0,
    MASPmtTermsKey integer NOT NULL DEFAULT 0,
    MASShipMethKey integer NOT NULL DEFAULT 0,
    TaxExempt integer NOT NULL DEFAULT 0,
    FreeUpgradeShipping integer NOT NULL DEFAULT 0,
    PONumber varchar(50),
    SubTotal numeric(19,4) NOT NULL DEFAULT 0,
    Discount numeric(19,4) NOT NULL DEFAULT 0,
    ShipCost numeric(19,4) NOT NULL DEFAULT 0,
    TaxAmount numeric(19,4) NOT NULL DEFAULT 0,
    GSTTaxAmount numeric(19,4) NOT NULL DEFAULT 0,
    PSTTaxAmount numeric(19,4) NOT NULL DEFAULT 0,
    HSTTaxAmount numeric(19,4) NOT NULL DEFAULT 0,
    GrandTotal numeric(19,4) NOT NULL DEFAULT 0
);

CREATE TABLE tblCartItems (
    CartItemID serial PRIMARY KEY,
    CartID integer NOT NULL REFERENCES tblCarts ON DELETE CASCADE,
    ItemID varchar(25) NOT NULL,
    Quantity integer NOT NULL,
    UnitOption integer NOT NULL DEFAULT 1,  -- 1 single, 2 set, 3 left, 4 right
    Price numeric(19,4) NOT NULL            -- price of one unit (one piece, or one whole set for unit option 2)
);
