-- ZenmeVo stored procedures of the ERP's coupon administration (WebOrderMaint.asmx), one PostgreSQL function
-- each. An order used a coupon when one of its lines carries the coupon's code as ItemID (the cart adds a
-- coupon as a line of -CouponAmount). Dates come as text in the server's culture (MDY) and are read by
-- the database's DateStyle; text filters left out (NULL) or empty ('') do not filter.

CREATE VIEW vwCoupons AS
SELECT CouponID AS "CouponID", CouponName AS "CouponName", Description AS "Description",
       CouponStatusID AS "CouponStatusID", IssueDate AS "IssueDate", ExpirationDate AS "ExpirationDate",
       CouponAmount AS "CouponAmount"
FROM tblCoupons;

-- Coupons by code (its start), name (any part), status, issue and expiry dates (whole days), and by the
-- customer (user id, ERP customer id, e-mail) of an order that used them.
CREATE FUNCTION spwcadmincouponsreturncouponsearch(couponid citext DEFAULT NULL, couponname citext DEFAULT NULL,
        userid citext DEFAULT NULL, erpcustid citext DEFAULT NULL, email citext DEFAULT NULL,
        issuedfromdate citext DEFAULT NULL, issuedtodate citext DEFAULT NULL, expirefromdate citext DEFAULT NULL,
        expiretodate citext DEFAULT NULL, couponstatusid citext DEFAULT NULL)
RETURNS SETOF vwCoupons LANGUAGE sql AS $$
    SELECT c.* FROM vwCoupons c
    WHERE (coalesce(trim($1), '') = '' OR c."CouponID" ILIKE trim($1) || '%')
      AND (coalesce(trim($2), '') = '' OR c."CouponName" ILIKE '%' || trim($2) || '%')
      AND (coalesce(trim($6), '') = '' OR c."IssueDate" >= nullif(trim($6), '')::date)
      AND (coalesce(trim($7), '') = '' OR c."IssueDate" < nullif(trim($7), '')::date + 1)
      AND (coalesce(trim($8), '') = '' OR c."ExpirationDate" >= nullif(trim($8), '')::date)
      AND (coalesce(trim($9), '') = '' OR c."ExpirationDate" < nullif(trim($9), '')::date + 1)
      AND (coalesce(trim($10), '') = '' OR c."CouponStatusID"::text = trim($10))
      AND (coalesce(trim($3), '') || coalesce(trim($4), '') || coalesce(trim($5), '') = '' OR EXISTS (
            SELECT 1 FROM tblOrderItems i JOIN tblOrders o ON o.OrderID = i.OrderID
            JOIN tblCustomers u ON u.CustomerID = o.CustomerID
            WHERE i.ItemID = c."CouponID"
              AND (coalesce(trim($3), '') = '' OR lower(u.UserID) = lower(trim($3)))
              AND (coalesce(trim($4), '') = '' OR trim($4) IN (u.ERPCustID, o.ERPCustomerID))
              AND (coalesce(trim($5), '') = '' OR lower(trim($5)) IN (lower(u.Email), lower(o.BillEmail), lower(o.ShipEmail)))))
    ORDER BY c."IssueDate" DESC, c."CouponID";
$$;

-- One coupon (parent of the details), and the orders that used it (child, same code).
CREATE FUNCTION spwcadmincouponsreturncoupondetails(couponid citext DEFAULT NULL) RETURNS SETOF vwCoupons LANGUAGE sql AS $$
    SELECT * FROM vwCoupons WHERE "CouponID" = $1;
$$;

CREATE FUNCTION spwcadmincouponsreturncouponorders(couponid citext DEFAULT NULL)
RETURNS TABLE ("CouponID" citext, "OrderID" integer, "OrderDate" timestamp, "OrderStatusDesc" citext,
               "CustomerID" integer, "UserID" citext, "BillEmail" citext, "CouponTotal" numeric(19,4),
               "GrandTotal" numeric(19,4)) LANGUAGE sql AS $$
    SELECT c.CouponID, o.OrderID, o.OrderDate, s.OrderStatusDesc, o.CustomerID, u.UserID, o.BillEmail,
           sum(i.Price * i.Quantity), o.GrandTotal
    FROM tblCoupons c
    JOIN tblOrderItems i ON i.ItemID = c.CouponID
    JOIN tblOrders o ON o.OrderID = i.OrderID
    JOIN tblOrderStatus s ON s.OrderStatusID = o.OrderStatusID
    LEFT JOIN tblCustomers u ON u.CustomerID = o.CustomerID
    WHERE c.CouponID = $1
    GROUP BY c.CouponID, o.OrderID, s.OrderStatusDesc, u.UserID
    ORDER BY o.OrderID;
$$;

-- Issues numcoupons coupons with the same name, description, dates and amount, each with its own new
-- 8-character code, active (status 1).
CREATE FUNCTION spwcadmincouponsinsertcoupons(couponname citext DEFAULT NULL, description citext DEFAULT NULL,
        issuedate citext DEFAULT NULL, expirationdate citext DEFAULT NULL, couponamount numeric DEFAULT NULL,
        numcoupons integer DEFAULT NULL) RETURNS void LANGUAGE plpgsql AS $$
DECLARE
    issued integer := 0;
    added integer;
BEGIN
    WHILE issued < coalesce($6, 0) LOOP
        INSERT INTO tblCoupons (CouponID, CouponName, Description, CouponStatusID, IssueDate, ExpirationDate, CouponAmount)
            VALUES (upper(substr(md5(random()::text), 1, 8)), $1, $2, 1,
                    coalesce(nullif(trim($3), '')::timestamp, now()), nullif(trim($4), '')::timestamp, $5)
            ON CONFLICT (CouponID) DO NOTHING;
        GET DIAGNOSTICS added = ROW_COUNT;
        issued := issued + added;
    END LOOP;
END $$;

CREATE FUNCTION spwcadmincouponsdeletecoupons(couponid citext DEFAULT NULL) RETURNS void LANGUAGE sql AS $$
    DELETE FROM tblCoupons WHERE CouponID = $1;
$$;

-- Rewrites one coupon; values left out keep what it has. The status is the CouponStatusID as text
-- (1 = active). numcoupons is accepted and not used: a coupon is one code.
CREATE FUNCTION spwcadmincouponsupdatecoupons(couponid citext DEFAULT NULL, couponname citext DEFAULT NULL,
        description citext DEFAULT NULL, status citext DEFAULT NULL, issuedate citext DEFAULT NULL,
        expirationdate citext DEFAULT NULL, couponamount numeric DEFAULT NULL, numcoupons integer DEFAULT NULL)
RETURNS void LANGUAGE sql AS $$
    UPDATE tblCoupons SET CouponName = coalesce($2, CouponName), Description = coalesce($3, Description),
        CouponStatusID = coalesce(nullif(trim($4), '')::integer, CouponStatusID),
        IssueDate = coalesce(nullif(trim($5), '')::timestamp, IssueDate),
        ExpirationDate = coalesce(nullif(trim($6), '')::timestamp, ExpirationDate),
        CouponAmount = coalesce($7, CouponAmount)
    WHERE CouponID = $1;
$$;
