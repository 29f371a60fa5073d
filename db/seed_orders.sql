-- ZenmeVo seed data for the ERP's web service: orders of the dealer (2) and the retail customer (3) in each
-- state the ERP sees (pending, processing, shipped, canceled), with their lines, and coupons some of them used.

INSERT INTO tblCoupons (CouponID, CouponName, Description, CouponStatusID, IssueDate, ExpirationDate, CouponAmount) VALUES
    ('SPRING25', '$25 off', 'Spring mailer: $25 off any order', 1, '2026-03-01', '2027-05-31', 25.0000),
    ('WINTER15', '$15 off', 'Winter mailer: $15 off any order', 2, '2025-12-01', '2026-02-28', 15.0000);

INSERT INTO tblOrders (OrderID, CustomerID, OrderDate, OrderStatusID, OrderPlacedID, Comment, PaymentMethodID, CCTypeID,
        BillEmail, BillFirstName, BillLastName, BillAddressLine1, BillCity, BillStateProvinceID, BillPostalCode,
        BillCountryID, BillPhone, ShipEmail, ShipFirstName, ShipLastName, ShipAddressLine1, ShipCity, ShipStateProvinceID,
        ShipPostalCode, ShipCountryID, ShipPhone, ShipMethodID, PONumber, SubTotal, Discount, ShipCost, GrandTotal,
        ShipTrackingNumber, ShipDate, ERPOrderID, ERPCustomerID)
SELECT o.id, o.customer, o.placed, o.status, 'I', 'Internet - ', o.payment, CASE WHEN o.payment = 1 THEN 5 ELSE 6 END,
       c.Email, c.FirstName, c.LastName, c.AddressLine1, c.City, c.StateProvinceID, c.PostalCode, c.CountryID, c.Phone,
       c.Email, c.FirstName, c.LastName, c.AddressLine1, c.City, c.StateProvinceID, c.PostalCode, c.CountryID, c.Phone,
       3, o.po, o.sub, o.discount, 9.9500, o.sub + o.discount + 9.9500, o.tracking, o.shipped, o.erp,
       CASE WHEN o.erp IS NOT NULL THEN nullif(c.ERPCustID, '') END
FROM (VALUES
    -- pending: not yet taken by the ERP
    (2001, 2, timestamp '2026-12-10 08:15', 1, 2, 'PO-7731', 911.6000, 0.0000, '', NULL::timestamp, NULL),
    (2002, 3, timestamp '2026-12-11 19:40', 1, 1, '', 37.0000, -25.0000, '', NULL, NULL),
    -- processing: in the ERP
    (2003, 2, timestamp '2026-12-02 10:05', 1, 2, 'PO-7690', 180.0000, 0.0000, '', NULL, 'SO-6003'),
    -- shipped and canceled
    (2004, 3, timestamp '2026-11-25 12:00', 3, 1, '', 24.9500, -25.0000, '1Z999AA10123456806',
     timestamp '2026-11-27 16:30', 'SO-6004'),
    (2005, 2, timestamp '2026-11-28 09:00', 2, 2, 'PO-7702', 89.0000, -10.0000, '', NULL, 'SO-6005')
) AS o(id, customer, placed, status, payment, po, sub, discount, tracking, shipped, erp)
JOIN tblCustomers c ON c.CustomerID = o.customer;

INSERT INTO tblOrderItems (OrderID, ItemID, Quantity, UnitOption, Price) VALUES
    (2001, 'PS-4030', 1, 2, 712.0000), (2001, 'GK-4000', 8, 1, 24.9500),
    (2002, 'WP-0927', 2, 1, 18.5000), (2002, 'SPRING25', 1, 1, -25.0000),
    (2003, 'RA-1550L', 2, 2, 90.0000),
    (2004, 'GK-4000', 1, 1, 24.9500), (2004, 'SPRING25', 1, 1, -25.0000),
    (2005, 'PS-4030', 1, 1, 89.0000), (2005, 'SAVE10', 1, 1, -10.0000);

SELECT setval(pg_get_serial_sequence('tblorders', 'orderid'), (SELECT max(OrderID) FROM tblOrders));
