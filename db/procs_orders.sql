-- ZenmeVo stored procedures the ERP's web service (WebOrderMaint.asmx) reaches for orders, one PostgreSQL
-- function each; parameters are used as $1, $2 ... inside, because their names are also column names.
-- An order waits for the ERP ("pending") while it is processing (status 1) and has no ERPOrderID; once the
-- ERP has taken it (UpdatePendingWebOrders: ERPOrderID '', later the ERP's own number) it is "processing".
-- Text filters the ERP leaves out (NULL) or sends empty ('') do not filter.

-- The order as the ERP reads it: customer and ERP ids, payment (card number as encrypted by the site),
-- addresses, ship method and MAS keys, totals, tracking.
CREATE VIEW vwWebOrders AS
SELECT o.OrderID AS "OrderID", o.OrderDate AS "OrderDate", o.OrderStatusID AS "OrderStatusID",
       s.OrderStatusDesc AS "OrderStatusDesc", o.OrderPlacedID AS "OrderPlacedID", o.CustomerID AS "CustomerID",
       u.UserID AS "UserID", u.ERPCustID AS "ERPCustID", o.ERPOrderID AS "ERPOrderID", o.ERPCustomerID AS "ERPCustomerID",
       o.PONumber AS "PONumber", o.Comment AS "Comment",
       o.PaymentMethodID AS "PaymentMethodID", p.PaymentMethodDesc AS "PaymentMethodDesc", o.CCTypeID AS "CCTypeID",
       o.CCName AS "CCName", o.CCNumber AS "CCNumber", o.CCExpDate AS "CCExpDate", o.CCCSCNo AS "CCCSCNo",
       o.BillERPAddrID AS "BillERPAddrID", o.BillEmail AS "BillEmail", o.BillFirstName AS "BillFirstName",
       o.BillLastName AS "BillLastName", o.BillAddressLine1 AS "BillAddressLine1", o.BillAddressLine2 AS "BillAddressLine2",
       o.BillCity AS "BillCity", bs.Abbr AS "BillStateProvinceAbbr", o.BillPostalCode AS "BillPostalCode",
       bc.CountryName AS "BillCountryName", o.BillPhone AS "BillPhone",
       o.ShipERPAddrID AS "ShipERPAddrID", o.ShipEmail AS "ShipEmail", o.ShipFirstName AS "ShipFirstName",
       o.ShipLastName AS "ShipLastName", o.ShipAddressLine1 AS "ShipAddressLine1", o.ShipAddressLine2 AS "ShipAddressLine2",
       o.ShipCity AS "ShipCity", ss.Abbr AS "ShipStateProvinceAbbr", o.ShipPostalCode AS "ShipPostalCode",
       sc.CountryName AS "ShipCountryName", o.ShipPhone AS "ShipPhone",
       o.ShipMethodID AS "ShipMethodID", m.ShipmentMethodCode AS "ShipmentMethodCode", o.ShipComplete AS "ShipComplete",
       o.MASShipMethKey AS "MASShipMethKey", o.MASPmtTermsKey AS "MASPmtTermsKey",
       o.MASCreditLimitUsed AS "MASCreditLimitUsed", o.TaxExempt AS "TaxExempt",
       o.FreeUpgradeShipping AS "FreeUpgradeShipping",
       o.SubTotal AS "SubTotal", o.Discount AS "Discount", o.ShipCost AS "ShipCost", o.TaxAmount AS "TaxAmount",
       o.GSTTaxAmount AS "GSTTaxAmount", o.PSTTaxAmount AS "PSTTaxAmount", o.HSTTaxAmount AS "HSTTaxAmount",
       o.GrandTotal AS "GrandTotal", o.ShipTrackingNumber AS "ShipTrackingNumber", o.ShipDate AS "ShipDate"
FROM tblOrders o
JOIN tblOrderStatus s ON s.OrderStatusID = o.OrderStatusID
LEFT JOIN tblCustomers u ON u.CustomerID = o.CustomerID
LEFT JOIN tblPaymentMethods p ON p.PaymentMethodID = o.PaymentMethodID
LEFT JOIN tblStateProvinces bs ON bs.StateProvinceID = o.BillStateProvinceID
LEFT JOIN tblCountries bc ON bc.CountryID = o.BillCountryID
LEFT JOIN tblStateProvinces ss ON ss.StateProvinceID = o.ShipStateProvinceID
LEFT JOIN tblCountries sc ON sc.CountryID = o.ShipCountryID
LEFT JOIN tblShipMethods m ON m.ShipMethodID = o.ShipMethodID;

-- Orders by id, PO number (its start), customer's user id, ERP customer id (the customer's or the
-- order's), e-mail (bill, ship or account), order date from/to (whole days) and status; newest first.
CREATE FUNCTION spwcorderreturnweborderssearch(orderid citext DEFAULT NULL, ponumber citext DEFAULT NULL,
        userid citext DEFAULT NULL, erpcustid citext DEFAULT NULL, email citext DEFAULT NULL,
        fromdate citext DEFAULT NULL, todate citext DEFAULT NULL, orderstatusid citext DEFAULT NULL)
RETURNS SETOF vwWebOrders LANGUAGE sql AS $$
    SELECT v.* FROM vwWebOrders v
    WHERE (coalesce(trim($1), '') = '' OR v."OrderID"::text = trim($1))
      AND (coalesce(trim($2), '') = '' OR v."PONumber" ILIKE trim($2) || '%')
      AND (coalesce(trim($3), '') = '' OR lower(v."UserID") = lower(trim($3)))
      AND (coalesce(trim($4), '') = '' OR trim($4) IN (v."ERPCustID", v."ERPCustomerID"))
      AND (coalesce(trim($5), '') = '' OR lower(trim($5)) IN (lower(v."BillEmail"), lower(v."ShipEmail"),
            (SELECT lower(Email) FROM tblCustomers WHERE CustomerID = v."CustomerID")))
      AND (coalesce(trim($6), '') = '' OR v."OrderDate" >= nullif(trim($6), '')::date)
      AND (coalesce(trim($7), '') = '' OR v."OrderDate" < nullif(trim($7), '')::date + 1)
      AND (coalesce(trim($8), '') = '' OR v."OrderStatusID"::text = trim($8))
    ORDER BY v."OrderID" DESC;
$$;

-- Orders the ERP has taken and not yet shipped or canceled.
CREATE FUNCTION spwcorderreturnprocessingweborders() RETURNS SETOF vwWebOrders LANGUAGE sql AS $$
    SELECT * FROM vwWebOrders WHERE "OrderStatusID" = 1 AND "ERPOrderID" IS NOT NULL ORDER BY "OrderID";
$$;

-- Orders waiting for the ERP (parent), and their lines (child); both use the same filter.
CREATE FUNCTION spwcorderreturnpendingordersparent() RETURNS SETOF vwWebOrders LANGUAGE sql AS $$
    SELECT * FROM vwWebOrders WHERE "OrderStatusID" = 1 AND "ERPOrderID" IS NULL ORDER BY "OrderID";
$$;

CREATE FUNCTION spwcorderreturnpendingorderschild()
RETURNS TABLE ("OrderItemID" integer, "OrderID" integer, "ItemID" citext, "Quantity" integer, "UnitOption" integer,
               "Price" numeric(19,4), "ExtendedAmount" numeric(19,4)) LANGUAGE sql AS $$
    SELECT i.OrderItemID, i.OrderID, i.ItemID, i.Quantity, i.UnitOption, i.Price, i.Price * i.Quantity
    FROM tblOrderItems i JOIN tblOrders o ON o.OrderID = i.OrderID
    WHERE o.OrderStatusID = 1 AND o.ERPOrderID IS NULL
    ORDER BY i.OrderID, i.OrderItemID;
$$;

CREATE FUNCTION spwcorderreturnerporderinfo(orderid integer DEFAULT NULL) RETURNS SETOF vwWebOrders LANGUAGE sql AS $$
    SELECT * FROM vwWebOrders WHERE "OrderID" = $1;
$$;

-- The ERP's answer for one order: status, tracking number and its own order and customer ids (values left
-- out keep what the order has). The ship date is set when the order first becomes shipped (3).
CREATE FUNCTION spwcorderupdateerporderinfo(orderid integer DEFAULT NULL, orderstatusid integer DEFAULT NULL,
        shiptrackingnumber citext DEFAULT NULL, erporderid citext DEFAULT NULL, erpcustomerid citext DEFAULT NULL)
RETURNS void LANGUAGE sql AS $$
    UPDATE tblOrders SET OrderStatusID = coalesce($2, OrderStatusID),
        ShipTrackingNumber = coalesce($3, ShipTrackingNumber), ERPOrderID = coalesce($4, ERPOrderID),
        ERPCustomerID = coalesce($5, ERPCustomerID),
        ShipDate = CASE WHEN $2 = 3 THEN coalesce(ShipDate, now()) ELSE ShipDate END
    WHERE OrderID = $1;
$$;

-- Marks the listed pending orders (ids separated by commas or any other non-digits) as taken by the ERP.
CREATE FUNCTION spwcorderupdatependingweborders(orderlist citext DEFAULT NULL) RETURNS void LANGUAGE sql AS $$
    UPDATE tblOrders SET ERPOrderID = ''
    WHERE OrderStatusID = 1 AND ERPOrderID IS NULL
      AND OrderID::text IN (SELECT regexp_split_to_table(coalesce($1, ''), '[^0-9]+'));
$$;
