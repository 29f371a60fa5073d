-- ZenmeVo seed data of the cart pages.

-- A coupon in force and an expired one.
INSERT INTO tblCoupons (CouponID, CouponName, Description, CouponStatusID, IssueDate, ExpirationDate, CouponAmount) VALUES
    ('SAVE10', '$10 off', '$10 off any order', 1, '2020-01-01', '2099-12-31', 10.0000),
    ('FALL2019', '$5 off', 'Fall 2019 promotion', 1, '2019-09-01', '2019-11-30', 5.0000);

-- Sold in the catalog but not in the ERP: the ERP gives it no price, so the cart takes it out again.
INSERT INTO tblProducts (ItemID, ProdDesc, ProductType, ItemTypeID, ItemType, Status, SetQuantity,
                         SinglePrice, SetPrice, ShipWeight, BoreSize, StockSingle, StockSet, StockL, StockR) VALUES
    ('VS-1100', 'Valve spring, 1.100 in (special order)', 'Valvetrain', 5, 'Cams and Valves', 'A', 1, 12.0000, NULL, 0.2, NULL, 5, NULL, NULL, NULL);

-- The approved dealer's customer id in MAS500 (the cart looks up its MAS key on first use).
UPDATE tblCustomers SET MASCustomerID = 'C1001' WHERE UserID = 'dealer';
