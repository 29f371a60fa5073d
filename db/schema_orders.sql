-- ZenmeVo orders: an order is the cart copied at checkout (spwcOrderInsertOrder), plus its payment, status
-- and the ERP's answer (ERPOrderID, ShipTrackingNumber, ShipDate) that the web service writes back.

CREATE TABLE tblOrderStatus (
    OrderStatusID integer PRIMARY KEY,      -- 3 = Shipped (Orders.UpdateERPOrderInfo)
    OrderStatusDesc varchar(50) NOT NULL    -- MyOrders tests the texts "Processing Order", "Shipped", "Canceled"
);
INSERT INTO tblOrderStatus (OrderStatusID, OrderStatusDesc) VALUES
    (1, 'Processing Order'), (2, 'Canceled'), (3, 'Shipped');

CREATE TABLE tblOrders (
    OrderID serial PRIMARY KEY,
    CartID integer,
    CustomerID integer NOT NULL,
    OrderDate timestamp NOT NULL DEFAULT now(),
    OrderStatusID integer NOT NULL DEFAULT 1 REFERENCES tblOrderStatus,
    OrderPlacedID char(1),                  -- 'P' phone (admin), 'I' internet
    Comment varchar(500),
    PaymentMethodID integer,                -- 1 credit card, 2 open account, 3 company check
    CCTypeID integer,                       -- 1 AMEX, 2 Discover, 3 MasterCard, 4 Diners, 5 Visa, 6 none
    CCName varchar(100),
    CCNumber text,                          -- RSA ciphertext, Base64
    CCExpDate varchar(5),                   -- MM/YY
    CCCSCNo varchar(10),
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
    GrandTotal numeric(19,4) NOT NULL DEFAULT 0,
    ShipTrackingNumber varchar(50) NOT NULL DEFAULT '',  -- "1Z..." UPS, all digits FedEx
    ShipDate timestamp,
    ERPOrderID varchar(20),                 -- set when the ERP has taken the order
    ERPCustomerID varchar(20)
);

CREATE TABLE tblOrderItems (
    OrderItemID serial PRIMARY KEY,
    OrderID integer NOT NULL REFERENCES tblOrders ON DELETE CASCADE,
    ItemID varchar(25) NOT NULL,
    Quantity integer NOT NULL,
    UnitOption integer NOT NULL DEFAULT 1,  -- as tblCartItems: 1 single, 2 set, 3 left, 4 right
    Price numeric(19,4) NOT NULL            -- price of one unit, as in the cart
);

-- Checkout: the ship-cost grid (spwcCartReturnShippingCostGrid) gives each service's charge for a sales
-- amount from SalesAmtFrom up to (not including) SalesAmtTo; SalesAmtTo NULL = no upper limit.
CREATE TABLE tblShipCostGrid (
    SalesAmtFrom numeric(19,4) PRIMARY KEY,
    SalesAmtTo numeric(19,4),
    ShipCostGnd numeric(19,4) NOT NULL,
    ShipCost3Day numeric(19,4) NOT NULL,
    ShipCost2Day numeric(19,4) NOT NULL,
    ShipCost1Day numeric(19,4) NOT NULL
);

-- Canadian sales taxes on orders shipped to a province (spwcCartUpdateCartTotals).
ALTER TABLE tblStateProvinces ADD GSTRate numeric(6,4) NOT NULL DEFAULT 0,
    ADD PSTRate numeric(6,4) NOT NULL DEFAULT 0, ADD HSTRate numeric(6,4) NOT NULL DEFAULT 0;
