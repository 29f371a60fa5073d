-- ZenmeVo seed data for the account pages: orders of the retail customer 3 (seed.sql) in each status,
-- with a UPS ("1Z..."), a FedEx (all digits) or no tracking number, one line each.
INSERT INTO tblOrders (OrderID, CartID, CustomerID, OrderDate, OrderStatusID, OrderPlacedID, Comment, PaymentMethodID,
        CCTypeID, BillEmail, BillFirstName, BillLastName, BillAddressLine1, BillCity, BillStateProvinceID, BillPostalCode,
        BillCountryID, BillPhone, ShipEmail, ShipFirstName, ShipLastName, ShipAddressLine1, ShipCity, ShipStateProvinceID,
        ShipPostalCode, ShipCountryID, ShipPhone, ShipMethodID, PONumber, SubTotal, ShipCost, GrandTotal,
        ShipTrackingNumber, ShipDate, ERPOrderID)
SELECT o.id, NULL, 3, o.placed, o.status, 'I', 'Internet - ', 1, 5, 'rita@racer.example', 'Rita', 'Racer', '300 Oak Avenue',
       'Madison', 49, '53703', 1, '555-0300', 'rita@racer.example', 'Rita', 'Racer', '300 Oak Avenue', 'Madison', 49,
       '53703', 1, '555-0300', 3, '', o.total, 0, o.total, o.tracking, o.shipped, o.erp
FROM (VALUES
    (1001, timestamp '2026-10-01 10:00', 3, 89.0000, '1Z999AA10123456784', timestamp '2026-10-03 09:00', 'SO-5001'),
    (1002, timestamp '2026-10-20 11:30', 3, 24.9500, '794612345678', timestamp '2026-10-22 15:00', 'SO-5002'),
    (1003, timestamp '2026-11-05 14:15', 3, 18.5000, '', timestamp '2026-11-07 08:30', 'SO-5003'),
    (1004, timestamp '2026-11-20 16:45', 1, 178.0000, '1Z999AA10123456795', NULL, 'SO-5004'),
    (1005, timestamp '2026-12-01 09:20', 1, 45.0000, '', NULL, NULL),
    (1006, timestamp '2026-12-05 13:00', 2, 24.9500, '', NULL, 'SO-5006')
) AS o(id, placed, status, total, tracking, shipped, erp);

INSERT INTO tblOrderItems (OrderID, ItemID, Quantity, UnitOption, Price) VALUES
    (1001, 'PS-4030', 1, 1, 89.0000), (1002, 'GK-4000', 1, 1, 24.9500), (1003, 'WP-0927', 1, 1, 18.5000),
    (1004, 'PS-4030', 2, 1, 89.0000), (1005, 'RA-1550L', 1, 1, 45.0000), (1006, 'GK-4000', 1, 1, 24.9500);

SELECT setval(pg_get_serial_sequence('tblorders', 'orderid'), (SELECT max(OrderID) FROM tblOrders));
