-- ZenmeVo seed data: countries, states and provinces (ids as the pages' lists), ship and payment
-- methods, a few products, and the admin customer.

-- Ids up to 5 may ship from the website (3-5: US territories); above 5 is international.
INSERT INTO tblCountries (CountryID, CountryName, Abbr) VALUES
    (1, 'USA', 'USA'), (2, 'Canada', 'CAN'), (3, 'Puerto Rico', 'PRI'), (4, 'Guam', 'GUM'),
    (5, 'US Virgin Islands', 'VIR'), (6, 'Mexico', 'MEX'), (7, 'United Kingdom', 'GBR'),
    (8, 'Germany', 'DEU'), (9, 'Australia', 'AUS');

INSERT INTO tblStateProvinces (StateProvinceID, Abbr, Name, CountryID) VALUES
    (1, 'AL', 'Alabama', 1), (2, 'AK', 'Alaska', 1), (3, 'AZ', 'Arizona', 1), (4, 'AR', 'Arkansas', 1),
    (5, 'CA', 'California', 1), (6, 'CO', 'Colorado', 1), (7, 'CT', 'Connecticut', 1), (8, 'DE', 'Delaware', 1),
    (9, 'FL', 'Florida', 1), (10, 'GA', 'Georgia', 1), (11, 'HI', 'Hawaii', 1), (12, 'ID', 'Idaho', 1),
    (13, 'IL', 'Illinois', 1), (14, 'IN', 'Indiana', 1), (15, 'IA', 'Iowa', 1), (16, 'KS', 'Kansas', 1),
    (17, 'KY', 'Kentucky', 1), (18, 'LA', 'Louisiana', 1), (19, 'ME', 'Maine', 1), (20, 'MD', 'Maryland', 1),
    (21, 'MA', 'Massachusetts', 1), (22, 'MI', 'Michigan', 1), (23, 'MN', 'Minnesota', 1), (24, 'MS', 'Mississippi', 1),
    (25, 'MO', 'Missouri', 1), (26, 'MT', 'Montana', 1), (27, 'NE', 'Nebraska', 1), (28, 'NV', 'Nevada', 1),
    (29, 'NH', 'New Hampshire', 1), (30, 'NJ', 'New Jersey', 1), (31, 'NM', 'New Mexico', 1), (32, 'NY', 'New York', 1),
    (33, 'NC', 'North Carolina', 1), (34, 'ND', 'North Dakota', 1), (35, 'OH', 'Ohio', 1), (36, 'OK', 'Oklahoma', 1),
    (37, 'OR', 'Oregon', 1), (38, 'PA', 'Pennsylvania', 1), (39, 'RI', 'Rhode Island', 1), (40, 'SC', 'South Carolina', 1),
    (41, 'SD', 'South Dakota', 1), (42, 'TN', 'Tennessee', 1), (43, 'TX', 'Texas', 1), (44, 'UT', 'Utah', 1),
    (45, 'VT', 'Vermont', 1), (46, 'VA', 'Virginia', 1), (47, 'WA', 'Washington', 1), (48, 'WV', 'West Virginia', 1),
    (49, 'WI', 'Wisconsin', 1), (50, 'WY', 'Wyoming', 1), (51, 'DC', 'District of Columbia', 1),
    (52, 'AB', 'Alberta', 2), (53, 'BC', 'British Columbia', 2), (54, 'MB', 'Manitoba', 2), (55, 'NB', 'New Brunswick', 2),
    (56, 'NL', 'Newfoundland', 2), (57, 'NT', 'Northwest Territories', 2), (58, 'NS', 'Nova Scotia', 2),
    (59, 'NU', 'Nunavut', 2), (60, 'ON', 'Ontario', 2), (61, 'PE', 'Prince Edward Island', 2), (62, 'QC', 'Québec', 2),
    (63, 'SK', 'Saskatchewan', 2), (64, 'YT', 'Yukon', 2),
    (65, 'GU', 'Guam', 1), (66, 'PR', 'Puerto Rico', 1), (67, 'VI', 'Virgin Islands', 1),
    (69, '', 'Not Applicable', NULL);

-- The store's home state charges sales tax on orders shipped there.
UPDATE tblStateProvinces SET TaxRate = 0.0725 WHERE Abbr = 'CA';

INSERT INTO tblShipMethods (ShipMethodID, ShipmentMethodDesc, ShipmentMethodCode) VALUES
    (1, 'UPS Next Day Air', 'UPS1DA'), (2, 'UPS 3 Day Select', 'UPS3DS'), (3, 'UPS Ground', 'UPSGND'),
    (4, 'UPS Next Day Air (Collect)', 'UPS1DAC'), (5, 'UPS 2nd Day Air (Collect)', 'UPS2DAC'),
    (6, 'UPS 3 Day Select (Collect)', 'UPS3DSC'), (7, 'UPS Ground (Collect)', 'UPSGNDC'),
    (8, 'UPS 2nd Day Air', 'UPS2DA'), (10, 'UPS Next Day Air Saturday', 'UPS1DAS'),
    (11, 'UPS Next Day Air Early AM', 'UPS1DAM'), (12, 'FedEx Ground (Collect)', 'FDXGNDC'),
    (13, 'FedEx Ground', 'FDXGND'), (14, 'FedEx 3 Day', 'FDX3D'), (15, 'FedEx 2 Day', 'FDX2D'),
    (16, 'FedEx Overnight', 'FDX1D'), (17, 'UPS International Express', 'UPSINTX'),
    (18, 'UPS International Expedite', 'UPSINTE'), (19, 'UPS International Express (Collect)', 'UPSINTXC'),
    (20, 'UPS International Expedite (Collect)', 'UPSINTEC'), (21, 'Preferred Shipping Method', 'PREF');

INSERT INTO tblPaymentMethods (PaymentMethodID, PaymentMethodDesc) VALUES
    (1, 'Credit Card'), (2, 'Open Account'), (3, 'Company Check');

-- Sold singly only; sold single or in sets; made left and right (left, right or set); out of stock; inactive.
INSERT INTO tblProducts (ItemID, ProdDesc, ProductType, ItemTypeID, ItemType, Status, SetQuantity,
                         SinglePrice, SetPrice, ShipWeight, BoreSize, StockSingle, StockSet, StockL, StockR) VALUES
    ('GK-4000', 'Head gasket, 4.000 in bore', 'Gasket', 6, 'Gaskets', 'A', 1, 24.9500, NULL, 0.5, 4.0000, 40, NULL, NULL, NULL),
    ('PS-4030', 'Forged piston, 4.030 in bore', 'Piston', 1, 'Single Pistons', 'A', 8, 89.0000, 712.0000, 1.2, 4.0300, 20, 2, NULL, NULL),
    ('RA-1550L', 'Rocker arm, 1.55 ratio', 'Valvetrain', 5, 'Cams and Valves', 'A', 2, 45.0000, 90.0000, 0.4, NULL, 9, 3, 5, 4),
    ('WP-0927', 'Wrist pin, 0.927 in', 'Wrist Pin', 7, 'Misc Items', 'A', 1, 18.5000, NULL, 0.3, NULL, 0, NULL, NULL, NULL),
    ('PK-3800', 'Piston kit, 3.800 in bore (discontinued)', 'Piston Kit', 2, 'Piston Kits', 'I', 6, 95.0000, 570.0000, 7.5, 3.8000, 0, 0, NULL, NULL);

-- Admin customer 1 (the web service requires CustomerID 1). Password 'admin123':
-- SHA-1 of its UTF-16LE bytes.
INSERT INTO tblCustomers (CustomerID, UserID, Password, FirstName, LastName, AddressLine1, City,
                          StateProvinceID, CountryID, PostalCode, Email, Phone, ERPCustID, CompanyID, ApprovedDealer)
VALUES (1, 'admin', '\xb7bc3a1b04d9e165c6762b0a1cde5226df5b6a6a', 'Site', 'Admin', '100 Main Street', 'Los Angeles',
        5, 1, '90001', 'admin@shop.example', '555-0100', '', '1', false);
-- An approved dealer with its ERP account C1001 (password 'dealer123') and a retail customer
-- (password 'retail123').
INSERT INTO tblCustomers (CustomerID, UserID, Password, FirstName, LastName, AddressLine1, City,
                          StateProvinceID, CountryID, PostalCode, Email, Phone, ERPCustID, CompanyID, ApprovedDealer)
VALUES (2, 'dealer', '\x5ae435e03b49ccc8e55d7679b5cf75d140365222', 'Northwind', 'Auto Supply', '200 Lake Street', 'Minneapolis',
        23, 1, '55401', 'dealer@northwind.example', '555-0200', 'C1001', '1', true),
       (3, 'retail', '\xa2d349bb19ce78dcfad3f3f585e639f196cbe9fa', 'Rita', 'Racer', '300 Oak Avenue', 'Madison',
        49, 1, '53703', 'rita@racer.example', '555-0300', '', '1', false);
SELECT setval(pg_get_serial_sequence('tblcustomers', 'customerid'), (SELECT max(CustomerID) FROM tblCustomers));
