-- ZenmeVo orders: an order is the cart copied at checkout (spwcOrderInsertOrder), plus its payment, status
-- and the ERP's answer (ERPOrderID, ShipTrackingNumber, ShipDate) that the web service writes back.

CREATE TABLE tblOrderStatus (
    OrderStatusID integer PRIMARY KEY,      -- 3 = Shipped (Orders.UpdateERPOrderInfo)
    OrderStatusDesc citext NOT NULL    -- MyOrders tests the texts "Processing Order", "Shipped", "Canceled"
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
    Comment citext,
    PaymentMethodID integer,                -- 1 credit card, 2 open account, 3 company check
    CCTypeID integer,                       -- 1 AMEX, 2 Discover, 3 MasterCard, 4 Diners, 5 Visa, 6 none
    CCName citext,
    CCNumber text,                          -- RSA ciphertext, Base64
    CCExpDate citext,                   -- MM/YY
    CCCSCNo citext,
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
    GrandTotal numeric(19,4) NOT NULL DEFAULT 0,
    ShipTrackingNumber citext NOT NULL DEFAULT '',  -- "1Z..." UPS, all digits FedEx
    ShipDate timestamp,
    ERPOrderID citext,                 -- set when the ERP has taken the order
    ERPCustomerID citext
);

CREATE TABLE tblOrderItems (
    OrderItemID serial PRIMARY KEY,
    OrderID integer NOT NULL REFERENCES tblOrders ON DELETE CASCADE,
    ItemID citext NOT NULL,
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
