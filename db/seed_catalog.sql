-- ZenmeVo catalog seed: ring, pin, clip and kit products (also in stubs/PMIWS/ERPData.xml), catalogs of
-- every grid type and of tab types 1-10, groups (one with tool texts) and their grids, ring sets and
-- single rings, pins and clips, product specs, notes, contents and related items, and the custom URLs.

INSERT INTO tblProducts (ItemID, ProdDesc, ProductType, ItemTypeID, ItemType, Status, SetQuantity,
                         SinglePrice, SetPrice, ShipWeight, BoreSize, StockSingle, StockSet, StockL, StockR) VALUES
    ('PK-4030', 'Piston kit, 4.030 in bore', 'Piston Kit', 2, 'Piston Kits', 'A', 1, 899.0000, NULL, 9.0, 4.0300, 3, NULL, NULL, NULL),
    ('RS-4030', 'Piston ring set, 4.030 in bore', 'Ring Set', 7, 'Misc Items', 'A', 1, 79.9500, NULL, 0.8, 4.0300, 12, NULL, NULL, NULL),
    ('RT-4030', 'Top ring, 4.030 in bore', 'Piston Ring', 7, 'Misc Items', 'A', 1, 6.5000, NULL, 0.1, 4.0300, 50, NULL, NULL, NULL),
    ('RN-4030', 'Second ring, 4.030 in bore', 'Piston Ring', 7, 'Misc Items', 'A', 1, 5.5000, NULL, 0.1, 4.0300, 50, NULL, NULL, NULL),
    ('RO-4030', 'Oil ring, 4.030 in bore', 'Piston Ring', 7, 'Misc Items', 'A', 1, 7.2500, NULL, 0.1, 4.0300, 50, NULL, NULL, NULL),
    ('RS-3189', 'Piston ring set, 81.0 mm bore', 'Ring Set', 7, 'Misc Items', 'A', 1, 59.9500, NULL, 0.5, 3.1890, 8, NULL, NULL, NULL),
    ('CL-0927', 'Round wire lock, 0.927 in pin', 'Retaining Clip', 7, 'Misc Items', 'A', 1, 1.2500, NULL, 0.01, NULL, 200, NULL, NULL, NULL),
    ('SL-0927', 'Spiral lock, 0.927 in pin', 'Retaining Clip', 7, 'Misc Items', 'A', 1, 2.1000, NULL, 0.01, NULL, 150, NULL, NULL, NULL),
    ('WP-0866', 'Wrist pin, 0.866 in (22 mm)', 'Wrist Pin', 7, 'Misc Items', 'A', 1, 15.0000, NULL, 0.2, NULL, 30, NULL, NULL, NULL),
    ('PS-3189', 'Forged piston, 81.0 mm bore', 'Piston', 1, 'Single Pistons', 'A', 4, 99.0000, 396.0000, 0.9, 3.1890, 12, 3, NULL, NULL),
    ('PS-3780', 'Forged piston, 96.0 mm bore', 'Piston', 1, 'Single Pistons', 'A', 1, 139.0000, NULL, 0.9, 3.7800, 6, NULL, NULL, NULL);

INSERT INTO tblOnlineCatalogs (CatalogID, CatalogURL, Identifier, Description, CatalogImage, TabText, PageTitle,
                               MetaDesc, MetaKeywords, GridTypeID, TabTypeID, TabIndex, BannerHTML, TabImage) VALUES
    (1, '/catalogs/chevrolet-350.aspx', 'Chevrolet 350 Small Block|', 'Forged pistons, rings, pins and gaskets for the 350.', '/Images/Catalogs/chevrolet-350.jpg',
     'Pistons', 'Chevrolet 350', 'Chevrolet 350 forged pistons.', 'Chevrolet, 350, pistons', 1, 1, 1, '<div class=''banner''>Chevrolet 350</div>', '/Images/Tabs/auto.gif'),
    (2, '/catalogs/mopar-426-hemi.aspx', 'Mopar 426 Hemi Top Fuel|', 'Blown alcohol and nitro pistons.', '', 'Pistons', 'Mopar 426 Hemi',
     NULL, NULL, 2, 1, 2, NULL, NULL),
    (3, '/catalogs/nhra-pro-stock.aspx', 'NHRA Pro Stock', NULL, NULL, 'SRP', 'NHRA Pro Stock', NULL, NULL, 3, 9, 1, NULL, NULL),
    (4, '/catalogs/porsche-911.aspx', 'Porsche 911 3.6', NULL, NULL, 'SRP PRO', 'Porsche 911', NULL, NULL, 4, 10, 1, NULL, NULL),
    (5, '/catalogs/honda-civic-b16a.aspx', 'Honda Civic B16A|', NULL, NULL, 'Sport Compact', 'Honda Civic B16A', 'Honda B16A pistons.', 'Honda, B16A',
     5, 2, 1, NULL, '/Images/Tabs/sportcompact.gif'),
    (6, '/catalogs/acura-integra-b18c.aspx', 'Acura Integra B18C|', NULL, NULL, 'Sport Compact', 'Acura Integra B18C', NULL, NULL, 5, 2, 1, NULL, NULL),
    (7, '/catalogs/volkswagen-18t.aspx', 'Volkswagen 1.8T', NULL, NULL, 'Sport Compact Euro', 'Volkswagen 1.8T', NULL, NULL, 5, 3, 1, NULL, NULL),
    (8, '/catalogs/honda-trx450r.aspx', 'Honda TRX450R|', NULL, NULL, 'Honda ATV', 'TRX450R', NULL, NULL, 6, 6, 3, NULL, NULL),
    (9, '/catalogs/honda-trx400ex.aspx', 'Honda TRX400EX|', NULL, NULL, 'Honda ATV', 'TRX400EX', NULL, NULL, 6, 6, 3, NULL, NULL),
    (10, '/catalogs/yamaha-yfz450.aspx', 'Yamaha YFZ450|', NULL, NULL, 'Yamaha ATV', 'YFZ450', NULL, NULL, 6, 6, 9, NULL, NULL),
    (11, '/catalogs/honda-cbr600rr.aspx', 'Honda CBR600RR|', NULL, NULL, 'Honda Street', 'CBR600RR', NULL, NULL, 6, 4, 3, NULL, NULL),
    (12, '/catalogs/ktm-250-sx.aspx', 'KTM 250 SX|', NULL, NULL, 'KTM Offroad', '250 SX', NULL, NULL, 6, 5, 6, NULL, NULL),
    (13, '/catalogs/sea-doo-951.aspx', 'Sea-Doo 951|', NULL, NULL, 'Sea-Doo', '951', NULL, NULL, 6, 7, 2, NULL, NULL),
    (14, '/catalogs/harley-twin-cam-88.aspx', 'Harley-Davidson Twin Cam 88|', NULL, NULL, 'Harley-Davidson', 'Twin Cam 88', NULL, NULL, 6, 8, 1, NULL, NULL);

INSERT INTO tblOnlineCatalogGroups (GroupID, CatalogID, SortOrder, GroupName, GroupDescription, ToolText1, ToolText2, ToolText3) VALUES
    (1, 1, 1, 'Forged Pistons', '4.030 in bore, flat top.', 'Ring compressor RC-4030', NULL, 'Spiral lock installer'),
    (2, 1, 2, 'Piston Kits', NULL, NULL, NULL, NULL),
    (3, 2, 1, 'Blown Hemi Pistons', NULL, NULL, NULL, NULL),
    (4, 3, 1, 'Pro Stock Pistons', NULL, NULL, NULL, NULL),
    (5, 4, 1, 'Pistons and Cylinders', NULL, NULL, NULL, NULL),
    (6, 5, 1, 'Forged Pistons', NULL, NULL, NULL, NULL),
    (7, 6, 1, 'Forged Pistons', NULL, NULL, NULL, NULL),
    (8, 7, 1, 'Forged Pistons', NULL, NULL, NULL, NULL),
    (9, 8, 1, 'Pistons', NULL, NULL, NULL, NULL),
    (10, 9, 1, 'Pistons', NULL, NULL, NULL, NULL),
    (11, 10, 1, 'Pistons', NULL, NULL, NULL, NULL),
    (12, 11, 1, 'Pistons', NULL, NULL, NULL, NULL),
    (13, 12, 1, 'Pistons', NULL, NULL, NULL, NULL),
    (14, 13, 1, 'Pistons', NULL, NULL, NULL, NULL),
    (15, 14, 1, 'Pistons', NULL, NULL, NULL, NULL);

INSERT INTO tblOnlineCatalogGrid (GroupID, ItemIdentifier, Bore, Stroke, RodLength, CompressionHeight, BlockHeight,
                                  CompressionRatio, RingSetPartNo, WristPinPartNo, CirclipPartNo, SleevePartNo, GasketPartNo) VALUES
    (1, 'PS-4030|A', 4.030, 3.480, 5.700, 1.425, 9.025, '10.5:1', 'RS-4030|A', 'WP-0927|A', 'CL-0927|A', NULL, 'GK-4000|A'),
    (1, 'PS-4060|I', 4.060, 3.480, 5.700, 1.425, 9.025, '10.5:1', 'RS-4060|I', 'WP-0927|A', 'SL-0927|A', NULL, 'GK-4000|I'),
    (2, 'PK-4030|A', 4.030, 3.480, 5.700, 1.425, 9.8, NULL, 'RS-4030|A', 'WP-0927|A', 'CL-0927|A', NULL, NULL),
    (3, 'TF-4280|I', 4.280, 4.500, 7.000, 1.900, 10.725, NULL, 'RS-4280|I', 'WP-0927|A', NULL, 'SV-4280|I', NULL),
    (4, 'NP-4600|I', 4.600, 3.750, 6.300, 1.000, 9.800, '16.0:1', 'RS-4600|I', 'WP-0927|A', 'SL-0927|A', NULL, NULL),
    (5, 'PO-3937|I', 3.937, 3.000, 5.500, 1.250, NULL, '11.3:1', NULL, 'WP-0866|A', NULL, 'SV-3937|I', 'GK-3937|I'),
    (6, 'PS-3189|A', 3.189, 3.030, 5.430, 1.220, 8.460, '11.5:1', 'RS-3189|A', 'WP-0866|A', NULL, NULL, NULL),
    (7, 'PS-3189|A', 3.189, 3.433, 5.430, 1.220, 8.700, '11.1:1', 'RS-3189|A', 'WP-0866|A', NULL, NULL, NULL),
    (8, 'VW-3189|I', 3.189, 3.400, 5.620, 1.260, NULL, '9.5:1', NULL, 'WP-0866|A', NULL, NULL, NULL),
    (9, 'PS-3780|A', 3.780, 2.450, NULL, NULL, NULL, '12.0:1', NULL, 'WP-0866|A', NULL, NULL, NULL),
    (10, 'PS-3350|I', 3.350, 3.130, NULL, NULL, NULL, '10.0:1', NULL, NULL, NULL, NULL, NULL),
    (11, 'PS-3740|I', 3.740, 2.520, NULL, NULL, NULL, '12.5:1', NULL, NULL, NULL, NULL, NULL),
    (12, 'PS-2640|I', 2.640, 1.680, NULL, NULL, NULL, '13.0:1', NULL, NULL, NULL, NULL, NULL),
    (13, 'PS-2620|I', 2.620, 2.260, NULL, NULL, NULL, '12.5:1', NULL, NULL, NULL, NULL, NULL),
    (14, 'PS-3460|I', 3.460, 3.150, NULL, NULL, NULL, '10.5:1', NULL, NULL, NULL, NULL, NULL),
    (15, 'PS-3750|I', 3.750, 4.000, NULL, NULL, NULL, '10.0:1', NULL, NULL, NULL, NULL, NULL);

INSERT INTO tblRingFaceTypes (TypeCode, TypeDesc) VALUES
    ('MOLY', 'Plasma moly faced ductile iron'), ('NAPIER', 'Napier hook faced cast iron'),
    ('STD', NULL), ('CHROME', 'Chrome faced ductile iron');

INSERT INTO tblRings (ItemIdentifier, RingType, BoreSize, TopWidth, TopType, SecondWidth, SecondType, OilWidth, OilType) VALUES
    ('RS-4030', 4, 4.030, '1/16', 'MOLY', '1/16', 'NAPIER', '3/16', 'STD'),
    ('[RS-3189]*', 4, 3.189, '1.2 mm', 'CHROME', '1.2 mm', 'NAPIER', '2.8 mm', 'STD'),
    ('RT-4030', 56, 4.030, '1/16', 'MOLY', NULL, NULL, NULL, NULL),
    ('RN-4030', 57, 4.030, NULL, NULL, '1/16', 'NAPIER', NULL, NULL),
    ('RO-4030', 58, 4.030, NULL, NULL, NULL, NULL, '3/16', 'STD');

INSERT INTO tblWristPins (ItemIdentifier, PinDiameter, PinLength, WallThickness, Material) VALUES
    ('WP-0927', 0.927, 2.500, 0.150, '9310 steel'),
    ('WP-0866', 0.866, 2.200, 0.140, '9310 steel');

INSERT INTO tblRetainingClips (ItemIdentifier, PinDiameter, ClipType, WireDiameter) VALUES
    ('CL-0927', 0.927, 'Round wire lock', 0.062),
    ('SL-0927', 0.927, 'Spiral lock', 0.072);

-- AppID 1 is the Chevrolet 350 catalog.
INSERT INTO tblProductAttributes (ItemID, AppID, SortOrder, AttrName, AttrValue) VALUES
    ('PS-4030', NULL, 1, 'Bore', '4.030 in'),
    ('PS-4030', NULL, 2, 'Compression Height', '1.425 in'),
    ('PS-4030', NULL, 3, 'Pin Diameter', '0.927 in'),
    ('PS-4030', 1, 4, 'Compression Ratio', '10.5:1'),
    ('PK-4030', NULL, 1, 'Bore', '4.030 in'),
    ('PS-3189', NULL, 1, 'Bore', '81.0 mm'),
    ('PS-3189', NULL, 2, 'Pin Diameter', '22 mm'),
    ('GK-4000', NULL, 1, 'Compressed Thickness', '0.040 in');

INSERT INTO tblProductNotes (ItemID, AppID, Note) VALUES
    ('PS-4030', NULL, 'Sold singly or in sets of 8.'),
    ('PS-4030', 1, 'Use with 64 cc cylinder heads.'),
    ('PS-3189', NULL, 'Sold singly or in sets of 4.');

INSERT INTO tblProductBOMItems (ItemID, BOMItemID, Quantity) VALUES
    ('PK-4030', 'PS-4030', 8), ('PK-4030', 'RS-4030', 1), ('PK-4030', 'WP-0927', 8), ('PK-4030', 'CL-0927', 16);

INSERT INTO tblRelatedProducts (ItemID, RelatedItemID, SortOrder) VALUES
    ('PS-4030', 'RS-4030', 1), ('PS-4030', 'WP-0927', 2), ('PS-4030', 'CL-0927', 3), ('PS-4030', 'PK-3800', 4),
    ('PK-4030', 'PS-4030', 1), ('PS-3189', 'RS-3189', 1), ('PS-3189', 'WP-0866', 2);

-- Every catalog and every active product (seed.sql's and the ones above) at its custom address.
INSERT INTO tblCustomURLs (CustomURL, RealPath)
    SELECT CatalogURL, '/DisplayCatalog.aspx?CatalogID=' || CatalogID FROM tblOnlineCatalogs;
INSERT INTO tblCustomURLs (CustomURL, RealPath)
    SELECT '/products/' || lower(ItemID) || '.aspx', '/ProductDetail.aspx?ItemID=' || ItemID FROM tblProducts WHERE Status = 'A';
