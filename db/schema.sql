-- ZenmeVo database (PostgreSQL 15): the tables the site's stored procedures work on.
-- Names are unquoted (folded to lower case) so the T-SQL text in the site (tblProducts, ItemID ...) finds them.

-- Text is citext: it compares without regard to case, as SQL Server's default collation does.
CREATE EXTENSION citext;

-- T-SQL joins strings with +; give PostgreSQL the same operator for text.
CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);

-- Dates written by the site are month/day/year.
ALTER DATABASE zenmevo SET datestyle = 'ISO, MDY';

CREATE TABLE tblCountries (
    CountryID integer PRIMARY KEY,          -- 1 USA, 2 Canada; ids up to 5 may ship from the website
    CountryName citext NOT NULL,
    Abbr citext NOT NULL
);

CREATE TABLE tblStateProvinces (
    StateProvinceID integer PRIMARY KEY,    -- ids as the pages' state and province lists
    Abbr citext NOT NULL,
    Name citext NOT NULL,
    CountryID integer,
    TaxRate numeric(6,4) NOT NULL DEFAULT 0 -- sales tax on orders shipped there
);

CREATE TABLE tblCounties (
    CountyID integer PRIMARY KEY,
    CountyName citext NOT NULL
);

CREATE TABLE tblShipMethods (
    ShipMethodID integer PRIMARY KEY,
    ShipmentMethodDesc citext NOT NULL,
    ShipmentMethodCode citext NOT NULL
);

CREATE TABLE tblPaymentMethods (
    PaymentMethodID integer PRIMARY KEY,    -- 1 credit card, 2 open account, 3 company check
    PaymentMethodDesc citext NOT NULL
);

CREATE TABLE tblProducts (
    ItemID citext PRIMARY KEY,
    ProdDesc citext NOT NULL,
    ProductType citext,
    ItemTypeID integer,
    ItemType citext,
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
    UserID citext NOT NULL,
    Password bytea,                         -- SHA-1 of the UTF-16LE password (20 bytes)
    FirstName citext,
    LastName citext,
    AddressLine1 citext,
    AddressLine2 citext,
    City citext,
    StateProvinceID integer,
    CountryID integer,
    PostalCode citext,
    Email citext,
    Phone citext,
    ERPCustID citext NOT NULL DEFAULT '',
    CompanyID citext,
    ApprovedDealer boolean NOT NULL DEFAULT false,
    MASCustomerID citext,
    MASCustomerKey integer NOT NULL DEFAULT 0
);

CREATE TABLE tblCarts (
    CartID serial PRIMARY KEY,
    CustomerID integer NOT NULL DEFAULT 0,
    CheckoutStepID integer NOT NULL DEFAULT 0,
    CreatedDate timestamp NOT NULL DEFAULT now(),
    BillERPAddrID integer, BillEmail citext, BillFirstName citext, BillLastName citext,
    BillAddressLine1 citext, BillAddressLine2 citext, BillCity citext,
    BillStateProvinceID integer, BillPostalCode citext, BillCountryID integer, BillCountyID integer,
    BillPhone citext,
    ShipERPAddrID integer, ShipEmail citext, ShipFirstName citext, ShipLastName citext,
    ShipAddressLine1 citext, ShipAddressLine2 citext, ShipCity citext,
    ShipStateProvinceID integer, ShipPostalCode citext, ShipCountryID integer, ShipCountyID integer,
    ShipPhone citext,
    ShipMethodID integer,
    ShipComplete integer NOT NULL DEFAULT 0,
    PaymentMethodID integer,
    MASCreditLimitUsed integer NOT NULL DEFAULT 0,
    MASPmtTermsKey integer NOT NULL DEFAULT 0,
    MASShipMethKey integer NOT NULL DEFAULT 0,
    TaxExempt integer NOT NULL DEFAULT 0,
    FreeUpgradeShipping integer NOT NULL DEFAULT 0,
    PONumber citext,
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
    ItemID citext NOT NULL,
    Quantity integer NOT NULL,
    UnitOption integer NOT NULL DEFAULT 1,  -- 1 single, 2 set, 3 left, 4 right
    Price numeric(19,4) NOT NULL            -- price of one unit (one piece, or one whole set for unit option 2)
);
