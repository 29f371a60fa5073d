-- ZenmeVo catalog tables: online catalogs with their groups and spec grids, custom URLs, the ring,
-- pin and clip searches, and the product page's specs, notes, contents and related items.

CREATE TABLE tblOnlineCatalogs (
    CatalogID integer PRIMARY KEY,
    CatalogURL varchar(100) NOT NULL UNIQUE, -- lower-case /catalogs/<name>.aspx
    Identifier varchar(100),                 -- shown as the catalog's name, "|" removed
    Description varchar(500),
    CatalogImage varchar(200),
    TabText varchar(50),
    PageTitle varchar(100),                  -- also the catalog's text in link lists
    MetaDesc varchar(300),
    MetaKeywords varchar(300),
    GridTypeID integer NOT NULL,             -- 1 general, 2 Mopar top fuel blown, 3 NHRA auto, 4 Porsche, 5 sport compact, 6 powersports
    TabTypeID integer NOT NULL,              -- menu 1-10; 2-3 list links, 4-8 a drop-down of the same tab type and index
    TabIndex integer NOT NULL,
    BannerHTML varchar(1000),
    TabImage varchar(200)
);

CREATE TABLE tblOnlineCatalogGroups (
    GroupID integer PRIMARY KEY,
    CatalogID integer NOT NULL REFERENCES tblOnlineCatalogs,
    SortOrder integer NOT NULL DEFAULT 0,
    GroupName varchar(100) NOT NULL,
    GroupDescription varchar(500),
    ToolText1 varchar(200),
    ToolText2 varchar(200),
    ToolText3 varchar(200)
);

-- Part numbers end in "|A" (linked to the product page) or "|I" (shown as text).
CREATE TABLE tblOnlineCatalogGrid (
    GridRowID serial PRIMARY KEY,
    GroupID integer NOT NULL REFERENCES tblOnlineCatalogGroups,
    ItemIdentifier varchar(30) NOT NULL,
    Bore numeric(8,3),
    Stroke numeric(8,3),
    RodLength numeric(8,3),
    CompressionHeight numeric(8,3),
    BlockHeight numeric(8,3),
    CompressionRatio varchar(20),
    RingSetPartNo varchar(30),
    WristPinPartNo varchar(30),
    CirclipPartNo varchar(30),
    SleevePartNo varchar(30),
    GasketPartNo varchar(30)
);

-- The lower-case address asked for and the real page with its query string.
CREATE TABLE tblCustomURLs (
    CustomURL varchar(200) PRIMARY KEY,
    RealPath varchar(200) NOT NULL
);

CREATE TABLE tblRingFaceTypes (
    TypeCode varchar(20) PRIMARY KEY,
    TypeDesc varchar(200)
);

-- Ring type 4 is a ring set (all three rings); 56 top, 57 second and 58 oil are single rings and
-- fill only their own ring's columns.
CREATE TABLE tblRings (
    ItemIdentifier varchar(30) PRIMARY KEY,
    RingType integer NOT NULL,
    BoreSize numeric(7,3) NOT NULL,
    TopWidth varchar(20), TopType varchar(20),
    SecondWidth varchar(20), SecondType varchar(20),
    OilWidth varchar(20), OilType varchar(20)
);

CREATE TABLE tblWristPins (
    ItemIdentifier varchar(30) PRIMARY KEY,
    PinDiameter numeric(6,3) NOT NULL,
    PinLength numeric(6,3),
    WallThickness numeric(6,3),
    Material varchar(50)
);

CREATE TABLE tblRetainingClips (
    ItemIdentifier varchar(30) PRIMARY KEY,
    PinDiameter numeric(6,3) NOT NULL,
    ClipType varchar(50),
    WireDiameter numeric(6,3)
);

-- AppID (a CatalogID) NULL: for every application of the item.
CREATE TABLE tblProductAttributes (
    ItemID varchar(25) NOT NULL REFERENCES tblProducts,
    AppID integer,
    SortOrder integer NOT NULL DEFAULT 0,
    AttrName varchar(50) NOT NULL,
    AttrValue varchar(200) NOT NULL
);

CREATE TABLE tblProductNotes (
    ItemID varchar(25) NOT NULL REFERENCES tblProducts,
    AppID integer,
    Note varchar(500) NOT NULL
);

CREATE TABLE tblProductBOMItems (
    ItemID varchar(25) NOT NULL REFERENCES tblProducts,
    BOMItemID varchar(25) NOT NULL,
    Quantity integer NOT NULL
);

CREATE TABLE tblRelatedProducts (
    ItemID varchar(25) NOT NULL REFERENCES tblProducts,
    RelatedItemID varchar(25) NOT NULL REFERENCES tblProducts,
    SortOrder integer NOT NULL DEFAULT 0
);
