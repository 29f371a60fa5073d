-- ZenmeVo stored procedures of the checkout pages (billing and shipping, shipping options, review and
-- payment, receipts), one PostgreSQL function each; parameters are used as $1, $2 ... inside, because
-- their names are also column names.
-- Checkout steps kept in tblCarts.CheckoutStepID: the cart's Checkout button sets 1; saving the billing
-- and shipping form sets 2; saving the ship method sets 3; the totals update of the review page raises 3
-- to 4, the step the order needs.

-- A whole number from text as the pages and the ERP send it ('5', '0', '1.00'); 0 for anything else.
CREATE FUNCTION integerfromtext(value citext) RETURNS integer LANGUAGE sql IMMUTABLE AS $$
    SELECT CASE WHEN trim($1) ~ '^-?[0-9]+(\.[0-9]+)?$' THEN round(trim($1)::numeric)::integer ELSE 0 END;
$$;

-- Saves the billing and shipping form (or an ERP address) into the cart and puts the cart at step 2.
-- The state and the MAS/tax/upgrade values come as numbers from the form and as text from the ERP.
CREATE FUNCTION spwccartupdatecartdetailsfromcheckout(cartid integer DEFAULT NULL, customerid integer DEFAULT NULL,
        billerpaddrid integer DEFAULT NULL, billemail citext DEFAULT NULL, billfirstname citext DEFAULT NULL,
        billlastname citext DEFAULT NULL, billaddressline1 citext DEFAULT NULL, billaddressline2 citext DEFAULT NULL,
        billcity citext DEFAULT NULL, billcountryid integer DEFAULT NULL, billstateprovinceid citext DEFAULT NULL,
        billpostalcode citext DEFAULT NULL, billcountyid integer DEFAULT NULL, billphone citext DEFAULT NULL,
        shiperpaddrid integer DEFAULT NULL, shipemail citext DEFAULT NULL, shipfirstname citext DEFAULT NULL,
        shiplastname citext DEFAULT NULL, shipaddressline1 citext DEFAULT NULL, shipaddressline2 citext DEFAULT NULL,
        shipcity citext DEFAULT NULL, shipcountryid integer DEFAULT NULL, shipstateprovinceid citext DEFAULT NULL,
        shippostalcode citext DEFAULT NULL, shipcountyid integer DEFAULT NULL, shipphone citext DEFAULT NULL,
        mascreditlimitused citext DEFAULT NULL, maspmttermskey citext DEFAULT NULL, masshipmethkey citext DEFAULT NULL,
        taxexempt citext DEFAULT NULL, ponumber citext DEFAULT NULL, freeupgradeshipping citext DEFAULT NULL)
RETURNS void LANGUAGE sql AS $$
    UPDATE tblCarts SET CustomerID = coalesce($2, CustomerID), CheckoutStepID = 2,
        BillERPAddrID = $3, BillEmail = $4, BillFirstName = $5, BillLastName = $6, BillAddressLine1 = $7,
        BillAddressLine2 = $8, BillCity = $9, BillCountryID = $10, BillStateProvinceID = integerfromtext($11),
        BillPostalCode = $12, BillCountyID = $13, BillPhone = $14,
        ShipERPAddrID = $15, ShipEmail = $16, ShipFirstName = $17, ShipLastName = $18, ShipAddressLine1 = $19,
        ShipAddressLine2 = $20, ShipCity = $21, ShipCountryID = $22, ShipStateProvinceID = integerfromtext($23),
        ShipPostalCode = $24, ShipCountyID = $25, ShipPhone = $26,
        MASCreditLimitUsed = integerfromtext($27), MASPmtTermsKey = integerfromtext($28),
        MASShipMethKey = integerfromtext($29), TaxExempt = integerfromtext($30), PONumber = $31,
        FreeUpgradeShipping = integerfromtext($32)
    WHERE CartID = $1;
$$;

-- Saves the chosen ship method and its cost and puts the cart at step 3 (review).
CREATE FUNCTION spwccartupdatecartshipmethodid(cartid integer DEFAULT NULL, shipmethodid integer DEFAULT NULL,
        shipcomplete boolean DEFAULT false, shipcost numeric DEFAULT 0) RETURNS void LANGUAGE sql AS $$
    UPDATE tblCarts SET ShipMethodID = $2, ShipComplete = CASE WHEN $3 THEN 1 ELSE 0 END,
        ShipCost = coalesce($4, 0), CheckoutStepID = 3
    WHERE CartID = $1;
$$;

-- The lines UPS rates by weight: items whose unit (a piece, or a whole set) weighs 1 lb or more, with the
-- weight and price of one unit. Lighter lines and coupons are left to the ship-cost grid.
CREATE FUNCTION spwccartreturncartitemswrtq(cartid integer DEFAULT NULL)
RETURNS TABLE ("ItemID" text, "Quantity" integer, "ShipWeight" numeric, "ItemPrice" numeric) LANGUAGE sql AS $$
    SELECT i.ItemID, i.Quantity, w.Weight, i.Price
    FROM tblCartItems i
    JOIN tblProducts p ON p.ItemID = i.ItemID
    CROSS JOIN LATERAL (SELECT coalesce(p.ShipWeight, 0) * CASE WHEN i.UnitOption = 2 THEN p.SetQuantity ELSE 1 END AS Weight) w
    WHERE i.CartID = $1 AND i.Price > 0 AND w.Weight >= 1
    ORDER BY i.CartItemID;
$$;

-- One row of the ship-cost grid: the range holding salesamt (the cart's SubTotal when salesamt is not
-- given). includewp is accepted and not used.
CREATE FUNCTION spwccartreturnshippingcostgrid(cartid integer DEFAULT NULL, salesamt numeric DEFAULT NULL,
        includewp boolean DEFAULT NULL)
RETURNS TABLE ("ShipCostGnd" numeric, "ShipCost3Day" numeric, "ShipCost2Day" numeric, "ShipCost1Day" numeric)
LANGUAGE sql AS $$
    SELECT g.ShipCostGnd, g.ShipCost3Day, g.ShipCost2Day, g.ShipCost1Day
    FROM tblShipCostGrid g
    WHERE g.SalesAmtFrom <= greatest(coalesce($2, (SELECT SubTotal FROM tblCarts WHERE CartID = $1), 0), 0)
    ORDER BY g.SalesAmtFrom DESC
    LIMIT 1;
$$;

-- The day an order placed now leaves the warehouse: the next working day (Monday to Friday).
CREATE FUNCTION spwccartreturnshippingestshipdate() RETURNS text LANGUAGE sql AS $$
    SELECT to_char(current_date + CASE extract(isodow FROM current_date) WHEN 5 THEN 3 WHEN 6 THEN 2 ELSE 1 END,
                   'MM/DD/YYYY');
$$;

-- Makes the order from the cart (addresses, ship method, totals, lines) with its payment.
-- RETURN: the new OrderID; 0 when the cart does not exist or has no lines.
CREATE FUNCTION spwcorderinsertorder(cartid integer DEFAULT NULL, customerid integer DEFAULT NULL,
        cctypeid integer DEFAULT NULL, ccname citext DEFAULT NULL, ccnumber citext DEFAULT NULL,
        ccexpdate citext DEFAULT NULL, cccscno citext DEFAULT NULL, paymentmethodid integer DEFAULT NULL,
        orderplacedid citext DEFAULT NULL, comment citext DEFAULT NULL) RETURNS integer LANGUAGE plpgsql AS $$
#variable_conflict use_column
DECLARE
    newID integer;
BEGIN
    IF NOT EXISTS (SELECT 1 FROM tblCartItems WHERE CartID = $1) THEN
        RETURN 0;
    END IF;
    INSERT INTO tblOrders (CartID, CustomerID, OrderPlacedID, Comment, PaymentMethodID, CCTypeID, CCName, CCNumber,
            CCExpDate, CCCSCNo,
            BillERPAddrID, BillEmail, BillFirstName, BillLastName, BillAddressLine1, BillAddressLine2, BillCity,
            BillStateProvinceID, BillPostalCode, BillCountryID, BillCountyID, BillPhone,
            ShipERPAddrID, ShipEmail, ShipFirstName, ShipLastName, ShipAddressLine1, ShipAddressLine2, ShipCity,
            ShipStateProvinceID, ShipPostalCode, ShipCountryID, ShipCountyID, ShipPhone,
            ShipMethodID, ShipComplete, MASCreditLimitUsed, MASPmtTermsKey, MASShipMethKey, TaxExempt,
            FreeUpgradeShipping, PONumber, SubTotal, Discount, ShipCost, TaxAmount, GSTTaxAmount, PSTTaxAmount,
            HSTTaxAmount, GrandTotal)
    SELECT c.CartID, $2, $9, $10, $8, $3, $4, $5, $6, $7,
            c.BillERPAddrID, c.BillEmail, c.BillFirstName, c.BillLastName, c.BillAddressLine1, c.BillAddressLine2, c.BillCity,
            c.BillStateProvinceID, c.BillPostalCode, c.BillCountryID, c.BillCountyID, c.BillPhone,
            c.ShipERPAddrID, c.ShipEmail, c.ShipFirstName, c.ShipLastName, c.ShipAddressLine1, c.ShipAddressLine2, c.ShipCity,
            c.ShipStateProvinceID, c.ShipPostalCode, c.ShipCountryID, c.ShipCountyID, c.ShipPhone,
            c.ShipMethodID, c.ShipComplete, c.MASCreditLimitUsed, c.MASPmtTermsKey, c.MASShipMethKey, c.TaxExempt,
            c.FreeUpgradeShipping, c.PONumber, c.SubTotal, c.Discount, c.ShipCost, c.TaxAmount, c.GSTTaxAmount, c.PSTTaxAmount,
            c.HSTTaxAmount, c.GrandTotal
    FROM tblCarts c WHERE c.CartID = $1
    RETURNING OrderID INTO newID;
    INSERT INTO tblOrderItems (OrderID, ItemID, Quantity, UnitOption, Price)
        SELECT newID, ItemID, Quantity, UnitOption, Price FROM tblCartItems WHERE CartID = $1 ORDER BY CartItemID;
    RETURN newID;
END $$;

-- One row: the order's customer, addresses, ship method, payment and totals (read by GetFirstRowAsHashTable).
CREATE FUNCTION spwcorderreturnorderdetails(orderid integer DEFAULT NULL)
RETURNS TABLE ("CustomerID" integer,
               "BillFirstName" text, "BillLastName" text, "BillAddressLine1" text, "BillAddressLine2" text,
               "BillCity" text, "BillStateProvinceAbbr" text, "BillCountryName" text, "BillCountyName" text,
               "BillStateProvinceID" integer, "BillPostalCode" text, "BillPhone" text, "BillEmail" text,
               "ShipFirstName" text, "ShipLastName" text, "ShipAddressLine1" text, "ShipAddressLine2" text,
               "ShipCity" text, "ShipStateProvinceAbbr" text, "ShipCountryName" text, "ShipCountryID" integer,
               "ShipCountyName" text, "ShipStateProvinceID" integer, "ShipPostalCode" text, "ShipPhone" text,
               "ShipEmail" text, "ShipmentMethodDesc" text, "ShipmentMethodCode" text,
               "PaymentMethodDesc" text, "PaymentMethodID" integer,
               "SubTotal" numeric, "Discount" numeric, "TaxAmount" numeric, "GSTTaxAmount" numeric,
               "PSTTaxAmount" numeric, "HSTTaxAmount" numeric, "ShipCost" numeric, "GrandTotal" numeric,
               "PONumber" text, "ShipTrackingNumber" text)
LANGUAGE sql AS $$
    SELECT o.CustomerID,
           o.BillFirstName, o.BillLastName, o.BillAddressLine1, o.BillAddressLine2,
           o.BillCity, bs.Abbr, bc.CountryName, bt.CountyName,
           o.BillStateProvinceID, o.BillPostalCode, o.BillPhone, o.BillEmail,
           o.ShipFirstName, o.ShipLastName, o.ShipAddressLine1, o.ShipAddressLine2,
           o.ShipCity, ss.Abbr, sc.CountryName, o.ShipCountryID,
           st.CountyName, o.ShipStateProvinceID, o.ShipPostalCode, o.ShipPhone,
           o.ShipEmail, m.ShipmentMethodDesc, m.ShipmentMethodCode,
           p.PaymentMethodDesc, o.PaymentMethodID,
           o.SubTotal, o.Discount, o.TaxAmount, o.GSTTaxAmount,
           o.PSTTaxAmount, o.HSTTaxAmount, o.ShipCost, o.GrandTotal,
           o.PONumber, o.ShipTrackingNumber
    FROM tblOrders o
    LEFT JOIN tblStateProvinces bs ON bs.StateProvinceID = o.BillStateProvinceID
    LEFT JOIN tblCountries bc ON bc.CountryID = o.BillCountryID
    LEFT JOIN tblCounties bt ON bt.CountyID = o.BillCountyID
    LEFT JOIN tblStateProvinces ss ON ss.StateProvinceID = o.ShipStateProvinceID
    LEFT JOIN tblCountries sc ON sc.CountryID = o.ShipCountryID
    LEFT JOIN tblCounties st ON st.CountyID = o.ShipCountyID
    LEFT JOIN tblShipMethods m ON m.ShipMethodID = o.ShipMethodID
    LEFT JOIN tblPaymentMethods p ON p.PaymentMethodID = o.PaymentMethodID
    WHERE o.OrderID = $1;
$$;

-- The order's lines: Name is the product's (or the coupon's) description, QTYOptionDesc the quantity and
-- unit ("2 Each", "1 Set", "1 Left", "1 Right").
CREATE FUNCTION spwcorderreturnorderitems(orderid integer DEFAULT NULL)
RETURNS TABLE ("OrderItemID" integer, "ItemID" text, "Name" text, "ProductType" text, "Quantity" integer,
               "UnitOption" integer, "QTYOptionDesc" text, "Price" numeric, "ExtendedAmount" numeric)
LANGUAGE sql AS $$
    SELECT i.OrderItemID, i.ItemID, coalesce(p.ProdDesc, c.CouponName, i.ItemID), coalesce(p.ProductType, ''),
           i.Quantity, i.UnitOption,
           i.Quantity || CASE i.UnitOption WHEN 2 THEN ' Set' WHEN 3 THEN ' Left' WHEN 4 THEN ' Right' ELSE ' Each' END,
           i.Price, i.Price * i.Quantity
    FROM tblOrderItems i
    LEFT JOIN tblProducts p ON p.ItemID = i.ItemID
    LEFT JOIN tblCoupons c ON c.CouponID = i.ItemID
    WHERE i.OrderID = $1
    ORDER BY i.OrderItemID;
$$;
