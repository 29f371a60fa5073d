-- ZenmeVo catalog tables: online catalogs with their groups and spec grids, custom URLs, the ring,
-- pin and clip searches, and the product page's specs, notes, contents and related items.

CREATE TABLE tblOnlineCatalogs (
    CatalogID integer PRIMARY KEY,
    CatalogURL citext NOT NULL UNIQUE, -- lower-case /catalogs/<name>.aspx
    Identifier citext,                 -- shown as the catalog's name, "|" removed
    Description citext,
    CatalogImage citext,
    TabText citext,
    PageTitle citext,                  -- also the catalog's text in link lists
    MetaDesc citext,
    MetaKeywords citext,
    GridTypeID integer NOT NULL,             -- 1 general, 2 Mopar top fuel blown, 3 NHRA auto, 4 Porsche, 5 sport compact, 6 powersports
    TabTypeID integer NOT NULL,              -- menu 1-10; 2-3 list links, 4-8 a drop-down of the same tab type and index
    TabIndex integer NOT NULL,
    BannerHTML citext,
    TabImage citext
);

CREATE TABLE tblOnlineCatalogGroups (
    GroupID integer PRIMARY KEY,
    CatalogID integer NOT NULL REFERENCES tblOnlineCatalogs,
    SortOrder integer NOT NULL DEFAULT 0,
    GroupName citext NOT NULL,
    GroupDescription citext,
    ToolText1 citext,
    ToolText2 citext,
    ToolText3 citext
);

-- Part numbers end in "|A" (linked to the product page) or "|I" (shown as text).
CREATE TABLE tblOnlineCatalogGrid (
    GridRowID serial PRIMARY KEY,
    GroupID integer NOT NULL REFERENCES tblOnlineCatalogGroups,
    ItemIdentifier citext NOT NULL,
    Bore numeric(8,3),
    Stroke numeric(8,3),
    RodLength numeric(8,3),
    CompressionHeight numeric(8,3),
    BlockHeight numeric(8,3),
    CompressionRatio citext,
    RingSetPartNo citext,
    WristPinPartNo citext,
    CirclipPartNo citext,
    SleevePartNo citext,
    GasketPartNo citext
);

-- The lower-case address asked for and the real page with its query string.
CREATE TABLE tblCustomURLs (
    CustomURL citext PRIMARY KEY,
    RealPath citext NOT NULL
);

CREATE TABLE tblRingFaceTypes (
    TypeCode citext PRIMARY KEY,
    TypeDesc citext
);

-- Ring type 4 is a ring set (all three rings); 56 top, 57 second and 58 oil are single rings and
-- fill only their own ring's columns.
CREATE TABLE tblRings (
    ItemIdentifier citext PRIMARY KEY,
    RingType integer NOT NULL,
    BoreSize numeric(7,3) NOT NULL,
    TopWidth citext, TopType citext,
    SecondWidth citext, SecondType citext,
    OilWidth citext, OilType citext
);

CREATE TABLE tblWristPins (
    ItemIdentifier citext PRIMARY KEY,
    PinDiameter numeric(6,3) NOT NULL,
    PinLength numeric(6,3),
    WallThickness numeric(6,3),
    Material citext
);

CREATE TABLE tblRetainingClips (
    ItemIdentifier citext PRIMARY KEY,
    PinDiameter numeric(6,3) NOT NULL,
    ClipType citext,
    WireDiameter numeric(6,3)
);

-- AppID (a CatalogID) NULL: for every application of the item.
CREATE TABLE tblProductAttributes (
    ItemID citext NOT NULL REFERENCES tblProducts,
    AppID integer,
    SortOrder integer NOT NULL DEFAULT 0,
    AttrName citext NOT NULL,
    AttrValue citext NOT NULL
);

CREATE TABLE tblProductNotes (
    ItemID citext NOT NULL REFERENCES tblProducts,
    AppID integer,
    Note citext NOT NULL
);

CREATE TABLE tblProductBOMItems (
    ItemID citext NOT NULL REFERENCES tblProducts,
    BOMItemID citext NOT NULL,
    Quantity integer NOT NULL
);

CREATE TABLE tblRelatedProducts (
    ItemID citext NOT NULL REFERENCES tblProducts,
    RelatedItemID citext NOT NULL REFERENCES tblProducts,
    SortOrder integer NOT NULL DEFAULT 0
);
