-- ZenmeVo seed data of the checkout: the ship-cost grid and the Canadian sales-tax rates.

-- Charges by sales amount for the part of an order UPS does not rate (and for all of it when UPS fails).
INSERT INTO tblShipCostGrid (SalesAmtFrom, SalesAmtTo, ShipCostGnd, ShipCost3Day, ShipCost2Day, ShipCost1Day) VALUES
    (0, 50, 6.9500, 12.9500, 18.9500, 29.9500),
    (50, 150, 9.9500, 16.9500, 24.9500, 39.9500),
    (150, 500, 14.9500, 24.9500, 34.9500, 54.9500),
    (500, NULL, 24.9500, 39.9500, 54.9500, 79.9500);

-- GST everywhere except the HST provinces, which charge HST instead; PST (QST in Québec) where kept.
UPDATE tblStateProvinces SET GSTRate = 0.05 WHERE Abbr IN ('AB', 'BC', 'MB', 'NT', 'NU', 'QC', 'SK', 'YT') AND CountryID = 2;
UPDATE tblStateProvinces SET PSTRate = 0.07 WHERE Abbr IN ('BC', 'MB') AND CountryID = 2;
UPDATE tblStateProvinces SET PSTRate = 0.06 WHERE Abbr = 'SK' AND CountryID = 2;
UPDATE tblStateProvinces SET PSTRate = 0.09975 WHERE Abbr = 'QC' AND CountryID = 2;
UPDATE tblStateProvinces SET HSTRate = 0.13 WHERE Abbr = 'ON' AND CountryID = 2;
UPDATE tblStateProvinces SET HSTRate = 0.15 WHERE Abbr IN ('NB', 'NL', 'NS', 'PE') AND CountryID = 2;
