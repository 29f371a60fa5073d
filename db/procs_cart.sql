-- ZenmeVo stored procedures of the cart (ShoppingCart.vb, Common.vb), one PostgreSQL function each.
-- Name and parameter names as the site sends them, lower-cased; every parameter has a default.
-- RETURNS integer = the procedure's RETURN status; RETURNS TABLE = a result set (column names as the callers read them).
-- Parameters are used as $1, $2 ... inside, because their names are also column names.

-- New empty cart; RETURN = its CartID.
CREATE FUNCTION spwccartinsertcartid() RETURNS integer LANGUAGE sql AS $$
    INSERT INTO tblCarts DEFAULT VALUES RETURNING CartID;
$$;

-- RETURN 1 when the cart exists, 0 when it does not (never made, or deleted).
CREATE FUNCTION spwccartreturncartvalidity(cartid integer DEFAULT NULL) RETURNS integer LANGUAGE sql AS $$
    SELECT CASE WHEN EXISTS (SELECT 1 FROM tblCarts WHERE CartID = $1) THEN 1 ELSE 0 END;
$$;

-- Adds an item (or more of it to the line with the same item and unit option).
-- RETURN: the cart line id; -2 no such cart; -1 no such item; -6 item not active;
-- -3 item sold in singles only (left or right asked); -4 left/right item: left, right or set only; -5 set item: single or set only.
-- unitoption: 1 single, 2 set, 3 left, 4 right (0 or missing = 1).
CREATE FUNCTION spwccartinsertcartitem(cartid integer DEFAULT NULL, itemid citext DEFAULT NULL,
        quantity integer DEFAULT NULL, unitoption integer DEFAULT NULL) RETURNS integer LANGUAGE plpgsql AS $$
#variable_conflict use_column
DECLARE
    product tblProducts%ROWTYPE;
    unit integer := coalesce(nullif($4, 0), 1);
    amount integer := greatest(coalesce($3, 1), 1);
    lineID integer;
BEGIN
    IF NOT EXISTS (SELECT 1 FROM tblCarts WHERE CartID = $1) THEN
        RETURN -2;
    END IF;
    SELECT * INTO product FROM tblProducts WHERE upper(ItemID) = upper(trim($2));
    IF NOT FOUND THEN
        RETURN -1;
    END IF;
    IF product.Status <> 'A' THEN
        RETURN -6;
    END IF;
    IF product.SetQuantity <= 1 THEN
        IF unit NOT IN (1, 2) THEN RETURN -3; END IF;
        unit := 1;   -- a set of an item sold singly is one piece (the bulk add sends 2 for every row)
    ELSIF product.StockL IS NOT NULL AND product.StockR IS NOT NULL THEN
        IF unit NOT IN (2, 3, 4) THEN RETURN -4; END IF;
    ELSIF unit NOT IN (1, 2) THEN
        RETURN -5;
    END IF;
    UPDATE tblCartItems SET Quantity = Quantity + amount
        WHERE CartID = $1 AND ItemID = product.ItemID AND UnitOption = unit
        RETURNING CartItemID INTO lineID;
    IF lineID IS NULL THEN
        INSERT INTO tblCartItems (CartID, ItemID, Quantity, UnitOption, Price)
            VALUES ($1, product.ItemID, amount, unit,
                    CASE WHEN unit = 2 THEN coalesce(product.SetPrice, product.SinglePrice * product.SetQuantity)
                         ELSE product.SinglePrice END)
            RETURNING CartItemID INTO lineID;
    END IF;
    RETURN lineID;
END $$;

-- The cart's lines. CartItemID and OrderItemID are both the line id; Price is one unit's price
-- (a whole set for unit option 2), RetailItemAmount the list price of that unit.
-- StockL and StockR are NULL for items not made left and right.
CREATE FUNCTION spwccartreturncartitems(cartid integer DEFAULT NULL)
RETURNS TABLE ("CartItemID" integer, "OrderItemID" integer, "ItemID" text, "ProdDesc" text, "ProductType" text,
               "Quantity" integer, "UnitOption" integer, "SetQuantity" integer, "Price" numeric,
               "ExtendedAmount" numeric, "RetailItemAmount" numeric, "RetailExtendedAmount" numeric,
               "StockSingle" integer, "StockSet" integer, "StockL" integer, "StockR" integer)
LANGUAGE sql AS $$
    SELECT i.CartItemID, i.CartItemID, i.ItemID, p.ProdDesc, p.ProductType,
           i.Quantity, i.UnitOption, coalesce(p.SetQuantity, 1), i.Price,
           i.Price * i.Quantity, r.Retail, r.Retail * i.Quantity,
           coalesce(p.StockSingle, CASE WHEN i.Price < 0 THEN i.Quantity END),   -- a coupon line is always at hand
           p.StockSet, p.StockL, p.StockR
    FROM tblCartItems i
    LEFT JOIN tblProducts p ON p.ItemID = i.ItemID
    CROSS JOIN LATERAL (SELECT coalesce(CASE WHEN i.UnitOption = 2
                                             THEN coalesce(p.SetPrice, p.SinglePrice * p.SetQuantity)
                                             ELSE p.SinglePrice END, i.Price) AS Retail) r
    WHERE i.CartID = $1
    ORDER BY i.CartItemID;
$$;

-- RETURN = the number of lines in the cart.
CREATE FUNCTION spwccartreturncartitemscount(cartid integer DEFAULT NULL) RETURNS integer LANGUAGE sql AS $$
    SELECT count(*)::integer FROM tblCartItems WHERE CartID = $1;
$$;

-- Sets a line's quantity (0 or less removes it) and unit option; a unit option the item is not
-- sold in is ignored. A new unit option takes that unit's list price.
CREATE FUNCTION spwccartupdatecartitemqty(cartid integer DEFAULT NULL, cartitemid integer DEFAULT NULL,
        quantity integer DEFAULT NULL, unitoption integer DEFAULT NULL) RETURNS void LANGUAGE plpgsql AS $$
#variable_conflict use_column
DECLARE
    line tblCartItems%ROWTYPE;
    product tblProducts%ROWTYPE;
    unit integer := coalesce(nullif($4, 0), 1);
BEGIN
    SELECT * INTO line FROM tblCartItems WHERE CartID = $1 AND CartItemID = $2;
    IF NOT FOUND THEN
        RETURN;
    END IF;
    IF coalesce($3, 0) <= 0 THEN
        DELETE FROM tblCartItems WHERE CartItemID = $2;
        RETURN;
    END IF;
    SELECT * INTO product FROM tblProducts WHERE ItemID = line.ItemID;
    IF NOT FOUND
       OR (product.SetQuantity <= 1 AND unit <> 1)
       OR (product.SetQuantity > 1 AND product.StockL IS NOT NULL AND product.StockR IS NOT NULL AND unit NOT IN (2, 3, 4))
       OR (product.SetQuantity > 1 AND (product.StockL IS NULL OR product.StockR IS NULL) AND unit NOT IN (1, 2)) THEN
        unit := line.UnitOption;
    END IF;
    UPDATE tblCartItems SET Quantity = $3, UnitOption = unit,
           Price = CASE WHEN unit = line.UnitOption THEN Price
                        WHEN unit = 2 THEN coalesce(product.SetPrice, product.SinglePrice * product.SetQuantity)
                        ELSE product.SinglePrice END
        WHERE CartItemID = $2;
END $$;

CREATE FUNCTION spwccartdeletecartitem(cartid integer DEFAULT NULL, cartitemid integer DEFAULT NULL)
RETURNS void LANGUAGE sql AS $$
    DELETE FROM tblCartItems WHERE CartID = $1 AND CartItemID = $2;
$$;

-- Removes the cart and its lines; spwcCartReturnCartValidity gives 0 for it afterwards.
CREATE FUNCTION spwccartdeletecart(cartid integer DEFAULT NULL) RETURNS void LANGUAGE sql AS $$
    DELETE FROM tblCarts WHERE CartID = $1;
$$;

CREATE FUNCTION spwccartupdatecartcheckoutstepid(cartid integer DEFAULT NULL, checkoutstepid integer DEFAULT NULL)
RETURNS void LANGUAGE sql AS $$
    UPDATE tblCarts SET CheckoutStepID = coalesce($2, 0) WHERE CartID = $1;
$$;

-- RETURN = the cart's checkout step (0 for a new or unknown cart).
CREATE FUNCTION spwccartreturncartcheckoutstepid(cartid integer DEFAULT NULL) RETURNS integer LANGUAGE sql AS $$
    SELECT coalesce((SELECT CheckoutStepID FROM tblCarts WHERE CartID = $1), 0);
$$;

-- SubTotal = lines with a price of 0 or more; Discount = lines below 0 (coupons);
-- TaxAmount = (SubTotal + Discount) times the ship-to state's rate unless TaxExempt, and GST, PST and HST
-- at the ship-to province's rates; GrandTotal = SubTotal + Discount + ShipCost + taxes.
-- A cart at step 3 moves to step 4 (the review page reads the totals it may order).
CREATE FUNCTION spwccartupdatecarttotals(cartid integer DEFAULT NULL) RETURNS void LANGUAGE plpgsql AS $$
#variable_conflict use_column
DECLARE
    sales numeric;
    coupons numeric;
    rates tblStateProvinces%ROWTYPE;
    taxable numeric;
    exempt boolean;
BEGIN
    SELECT coalesce(sum(Price * Quantity) FILTER (WHERE Price >= 0), 0),
           coalesce(sum(Price * Quantity) FILTER (WHERE Price < 0), 0)
        INTO sales, coupons
        FROM tblCartItems WHERE CartID = $1;
    SELECT s.* INTO rates FROM tblCarts c JOIN tblStateProvinces s ON s.StateProvinceID = c.ShipStateProvinceID
        WHERE c.CartID = $1;
    SELECT TaxExempt <> 0 INTO exempt FROM tblCarts WHERE CartID = $1;
    taxable := CASE WHEN exempt THEN 0 ELSE greatest(sales + coupons, 0) END;
    UPDATE tblCarts SET SubTotal = sales, Discount = coupons,
           TaxAmount = round(taxable * coalesce(rates.TaxRate, 0), 2),
           GSTTaxAmount = round(taxable * coalesce(rates.GSTRate, 0), 2),
           PSTTaxAmount = round(taxable * coalesce(rates.PSTRate, 0), 2),
           HSTTaxAmount = round(taxable * coalesce(rates.HSTRate, 0), 2),
           GrandTotal = sales + coupons + ShipCost + round(taxable * coalesce(rates.TaxRate, 0), 2)
                      + round(taxable * coalesce(rates.GSTRate, 0), 2) + round(taxable * coalesce(rates.PSTRate, 0), 2)
                      + round(taxable * coalesce(rates.HSTRate, 0), 2),
           CheckoutStepID = CASE WHEN CheckoutStepID = 3 THEN 4 ELSE CheckoutStepID END
        WHERE CartID = $1;
END $$;

-- One row: the cart's bill-to, ship-to, shipping, payment and totals (read by GetFirstRowAsHashTable).
CREATE FUNCTION spwccartreturncartdetails(cartid integer DEFAULT NULL)
RETURNS TABLE ("CustomerID" integer,
               "BillFirstName" text, "BillLastName" text, "BillAddressLine1" text, "BillAddressLine2" text,
               "BillCity" text, "BillStateProvinceAbbr" text, "BillCountryID" integer, "BillCountryName" text,
               "BillCountyName" text, "BillStateProvinceID" integer, "BillPostalCode" text, "BillPhone" text,
               "BillEmail" text, "BillERPAddrID" integer,
               "ShipFirstName" text, "ShipLastName" text, "ShipAddressLine1" text, "ShipAddressLine2" text,
               "ShipCity" text, "ShipStateProvinceAbbr" text, "ShipCountryName" text, "ShipCountryID" integer,
               "ShipCountyName" text, "ShipStateProvinceID" integer, "ShipPostalCode" text, "ShipPhone" text,
               "ShipEmail" text, "ShipERPAddrID" integer,
               "ShipMethodID" integer, "ShipmentMethodDesc" text, "ShipmentMethodCode" text,
               "PaymentMethodID" integer, "PaymentMethodDesc" text,
               "MASCreditLimitUsed" integer, "MASPmtTermsKey" integer, "MASShipMethKey" integer,
               "SubTotal" numeric, "Discount" numeric, "TaxAmount" numeric, "GSTTaxAmount" numeric,
               "PSTTaxAmount" numeric, "HSTTaxAmount" numeric, "ShipCost" numeric, "GrandTotal" numeric,
               "TaxExempt" integer, "PONumber" text, "FreeUpgradeShipping" integer, "ShipComplete" integer)
LANGUAGE sql AS $$
    SELECT c.CustomerID,
           c.BillFirstName, c.BillLastName, c.BillAddressLine1, c.BillAddressLine2,
           c.BillCity, bs.Abbr, c.BillCountryID, bc.CountryName,
           bt.CountyName, c.BillStateProvinceID, c.BillPostalCode, c.BillPhone,
           c.BillEmail, c.BillERPAddrID,
           c.ShipFirstName, c.ShipLastName, c.ShipAddressLine1, c.ShipAddressLine2,
           c.ShipCity, ss.Abbr, sc.CountryName, c.ShipCountryID,
           st.CountyName, c.ShipStateProvinceID, c.ShipPostalCode, c.ShipPhone,
           c.ShipEmail, c.ShipERPAddrID,
           c.ShipMethodID, m.ShipmentMethodDesc, m.ShipmentMethodCode,
           c.PaymentMethodID, p.PaymentMethodDesc,
           c.MASCreditLimitUsed, c.MASPmtTermsKey, c.MASShipMethKey,
           c.SubTotal, c.Discount, c.TaxAmount, c.GSTTaxAmount,
           c.PSTTaxAmount, c.HSTTaxAmount, c.ShipCost, c.GrandTotal,
           c.TaxExempt, c.PONumber, c.FreeUpgradeShipping, c.ShipComplete
    FROM tblCarts c
    LEFT JOIN tblStateProvinces bs ON bs.StateProvinceID = c.BillStateProvinceID
    LEFT JOIN tblCountries bc ON bc.CountryID = c.BillCountryID
    LEFT JOIN tblCounties bt ON bt.CountyID = c.BillCountyID
    LEFT JOIN tblStateProvinces ss ON ss.StateProvinceID = c.ShipStateProvinceID
    LEFT JOIN tblCountries sc ON sc.CountryID = c.ShipCountryID
    LEFT JOIN tblCounties st ON st.CountyID = c.ShipCountyID
    LEFT JOIN tblShipMethods m ON m.ShipMethodID = c.ShipMethodID
    LEFT JOIN tblPaymentMethods p ON p.PaymentMethodID = c.PaymentMethodID
    WHERE c.CartID = $1;
$$;

-- RETURN = the StateProvinceID of an abbreviation such as 'CA' or 'ON' ('' gives 69, Not Applicable); 0 when unknown.
CREATE FUNCTION spwcreturnstateprovinceid(abbr citext DEFAULT NULL) RETURNS integer LANGUAGE sql AS $$
    SELECT coalesce((SELECT min(StateProvinceID) FROM tblStateProvinces WHERE upper(Abbr) = upper(trim($1))), 0);
$$;

-- RETURN = the CountryID of an abbreviation ('USA', 'CAN' ...) or a country name; 0 when unknown.
CREATE FUNCTION spwcreturncountryid(abbr citext DEFAULT NULL) RETURNS integer LANGUAGE sql AS $$
    SELECT coalesce((SELECT min(CountryID) FROM tblCountries
                     WHERE upper(trim($1)) IN (upper(Abbr), upper(CountryName))), 0);
$$;
