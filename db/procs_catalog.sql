-- ZenmeVo stored procedures of the catalog (OnlineCatalog.vb) and the product page (Products.vb),
-- one PostgreSQL function each. Parameters are used as $1, $2 ... inside (their names are also column names).

-- The real page for a lower-cased /products/ or /catalogs/ address, or '' when there is none.
CREATE FUNCTION spwconlinecatalogreturncustomurlpath(url citext DEFAULT NULL) RETURNS text LANGUAGE sql AS $$
    SELECT coalesce((SELECT RealPath FROM tblCustomURLs WHERE CustomURL = lower($1)), '');
$$;

CREATE FUNCTION spwconlinecatalogreturnonlinecataloginfo(catalogid integer DEFAULT NULL)
RETURNS TABLE ("Identifier" text, "Description" text, "CatalogImage" text, "TabText" text, "PageTitle" text,
               "MetaDesc" text, "MetaKeywords" text, "GridTypeID" integer, "TabTypeID" integer, "TabIndex" integer,
               "BannerHTML" text, "TabImage" text)
LANGUAGE sql AS $$
    SELECT Identifier, Description, CatalogImage, TabText, PageTitle, MetaDesc, MetaKeywords,
           GridTypeID, TabTypeID, TabIndex, BannerHTML, TabImage
    FROM tblOnlineCatalogs WHERE CatalogID = $1;
$$;

-- The catalogs of one tab type and tab index (one brand), with their addresses.
CREATE FUNCTION spwconlinecatalogreturnonlinecataloglinks(tabtypeid integer DEFAULT NULL, tabindex integer DEFAULT NULL)
RETURNS TABLE ("LinkText" text, "LinkURL" text) LANGUAGE sql AS $$
    SELECT PageTitle, CatalogURL FROM tblOnlineCatalogs
    WHERE TabTypeID = $1 AND TabIndex = $2 ORDER BY PageTitle;
$$;

CREATE FUNCTION spwconlinecatalogreturnonlinecataloggroupsparent(catalogid integer DEFAULT NULL)
RETURNS TABLE ("GroupID" integer, "GroupName" text, "GroupDescription" text,
               "ToolText1" text, "ToolText2" text, "ToolText3" text) LANGUAGE sql AS $$
    SELECT GroupID, GroupName, GroupDescription, ToolText1, ToolText2, ToolText3
    FROM tblOnlineCatalogGroups WHERE CatalogID = $1 ORDER BY SortOrder, GroupID;
$$;

CREATE FUNCTION spwconlinecatalogreturnonlinecataloggroupschild(catalogid integer DEFAULT NULL)
RETURNS TABLE ("GroupID" integer, "ItemIdentifier" text, "Bore" numeric, "Stroke" numeric, "RodLength" numeric,
               "CompressionHeight" numeric, "BlockHeight" numeric, "CompressionRatio" text, "RingSetPartNo" text,
               "WristPinPartNo" text, "CirclipPartNo" text, "SleevePartNo" text, "GasketPartNo" text)
LANGUAGE sql AS $$
    SELECT r.GroupID, r.ItemIdentifier, r.Bore, r.Stroke, r.RodLength, r.CompressionHeight, r.BlockHeight,
           r.CompressionRatio, r.RingSetPartNo, r.WristPinPartNo, r.CirclipPartNo, r.SleevePartNo, r.GasketPartNo
    FROM tblOnlineCatalogGrid r JOIN tblOnlineCatalogGroups g ON g.GroupID = r.GroupID
    WHERE g.CatalogID = $1 ORDER BY r.GridRowID;
$$;

-- Ring sets (ring type 4) or single rings (56 top, 57 second, 58 oil) for a bore, with the ring
-- type descriptions the page shows as tooltips.
CREATE FUNCTION spwconlinecatalogreturnonlinecatalogrings(ringtype integer DEFAULT NULL, boresize numeric DEFAULT NULL)
RETURNS TABLE ("ItemIdentifier" text, "BoreSize" numeric,
               "TopWidth" text, "RINGKITTOPTYPE" text, "RINGKITTOPTYPEDESC" text,
               "SecondWidth" text, "RINGKITSECTYPE" text, "RINGKITSECTYPEDESC" text,
               "OilWidth" text, "RINGKITOILTYPE" text, "RINGKITOILTYPEDESC" text) LANGUAGE sql AS $$
    SELECT r.ItemIdentifier, r.BoreSize,
           r.TopWidth, r.TopType, coalesce(t.TypeDesc, ''),
           r.SecondWidth, r.SecondType, coalesce(s.TypeDesc, ''),
           r.OilWidth, r.OilType, coalesce(o.TypeDesc, '')
    FROM tblRings r
    LEFT JOIN tblRingFaceTypes t ON t.TypeCode = r.TopType
    LEFT JOIN tblRingFaceTypes s ON s.TypeCode = r.SecondType
    LEFT JOIN tblRingFaceTypes o ON o.TypeCode = r.OilType
    WHERE r.RingType = $1 AND r.BoreSize = $2 ORDER BY r.ItemIdentifier;
$$;

CREATE FUNCTION spwconlinecatalogreturnonlinecatalogpins(pindiameter numeric DEFAULT NULL)
RETURNS TABLE ("ItemIdentifier" text, "PinDiameter" numeric, "PinLength" numeric, "WallThickness" numeric,
               "Material" text) LANGUAGE sql AS $$
    SELECT ItemIdentifier, PinDiameter, PinLength, WallThickness, Material
    FROM tblWristPins WHERE PinDiameter = $1 ORDER BY ItemIdentifier;
$$;

CREATE FUNCTION spwconlinecatalogreturnonlinecatalogclips(pindiameter numeric DEFAULT NULL)
RETURNS TABLE ("ItemIdentifier" text, "PinDiameter" numeric, "ClipType" text, "WireDiameter" numeric)
LANGUAGE sql AS $$
    SELECT ItemIdentifier, PinDiameter, ClipType, WireDiameter
    FROM tblRetainingClips WHERE PinDiameter = $1 ORDER BY ItemIdentifier;
$$;

-- The product page. Every table carries the active product's own ItemID (the page relates them on it);
-- an unknown or inactive item gives no rows anywhere. AppID (a CatalogID) adds that application's
-- specs and notes to the general ones. RetailPrice is the ERP's price, passed through.
CREATE FUNCTION spwcproductsreturnproductdetailparent(itemidentifier citext DEFAULT NULL, appid integer DEFAULT NULL,
        retailprice numeric DEFAULT NULL)
RETURNS TABLE ("ItemID" text, "ProdDesc" text, "ProductType" text, "SetQuantity" integer, "RetailPrice" numeric,
               "StockSingle" integer, "StockSet" integer, "StockL" integer, "StockR" integer) LANGUAGE sql AS $$
    SELECT ItemID, ProdDesc, ProductType, SetQuantity, coalesce($3, 0), StockSingle, StockSet, StockL, StockR
    FROM tblProducts WHERE upper(ItemID) = upper(trim($1)) AND Status = 'A';
$$;

CREATE FUNCTION spwcproductsreturnproductdetailchild(itemidentifier citext DEFAULT NULL, appid integer DEFAULT NULL)
RETURNS TABLE ("ItemID" text, "AttrName" text, "AttrValue" text) LANGUAGE sql AS $$
    SELECT p.ItemID, a.AttrName, a.AttrValue
    FROM tblProducts p JOIN tblProductAttributes a ON a.ItemID = p.ItemID
    WHERE upper(p.ItemID) = upper(trim($1)) AND p.Status = 'A' AND (a.AppID IS NULL OR a.AppID = $2)
    ORDER BY a.SortOrder, a.AttrName;
$$;

-- The catalogs whose grids list the item as a linked part number.
CREATE FUNCTION spwcproductsreturnproductapplications(itemidentifier citext DEFAULT NULL)
RETURNS TABLE ("ItemID" text, "AppID" integer, "FormattedLink" text) LANGUAGE sql AS $$
    SELECT DISTINCT p.ItemID, c.CatalogID,
           '<a href=''' || c.CatalogURL || '''>' || c.TabText || ' - ' || c.PageTitle || '</a>'
    FROM tblProducts p
    JOIN tblOnlineCatalogGrid r ON p.ItemID || '|A' IN (r.ItemIdentifier, r.RingSetPartNo, r.WristPinPartNo,
                                                        r.CirclipPartNo, r.SleevePartNo, r.GasketPartNo)
    JOIN tblOnlineCatalogGroups g ON g.GroupID = r.GroupID
    JOIN tblOnlineCatalogs c ON c.CatalogID = g.CatalogID
    WHERE upper(p.ItemID) = upper(trim($1)) AND p.Status = 'A'
    ORDER BY 3;
$$;

CREATE FUNCTION spwcproductsreturnproductnotes(itemidentifier citext DEFAULT NULL, appid integer DEFAULT NULL)
RETURNS TABLE ("ItemID" text, "Note" text) LANGUAGE sql AS $$
    SELECT p.ItemID, n.Note
    FROM tblProducts p JOIN tblProductNotes n ON n.ItemID = p.ItemID
    WHERE upper(p.ItemID) = upper(trim($1)) AND p.Status = 'A' AND (n.AppID IS NULL OR n.AppID = $2)
    ORDER BY n.AppID NULLS FIRST, n.Note;
$$;

CREATE FUNCTION spwcproductsreturnproductbomitems(itemidentifier citext DEFAULT NULL)
RETURNS TABLE ("ItemID" text, "BOMItemID" text, "Quantity" integer) LANGUAGE sql AS $$
    SELECT p.ItemID, b.BOMItemID, b.Quantity
    FROM tblProducts p JOIN tblProductBOMItems b ON b.ItemID = p.ItemID
    WHERE upper(p.ItemID) = upper(trim($1)) AND p.Status = 'A'
    ORDER BY b.BOMItemID;
$$;

-- Active items related to the item. ModelYear and ModelID are accepted; related items are not kept per vehicle.
CREATE FUNCTION spwcproductsreturnrelatedproductsparent(itemid citext DEFAULT NULL, modelyear integer DEFAULT NULL,
        modelid integer DEFAULT NULL)
RETURNS TABLE ("ItemID" text, "ProdDesc" text) LANGUAGE sql AS $$
    SELECT p.ItemID, p.ProdDesc
    FROM tblRelatedProducts r JOIN tblProducts p ON p.ItemID = r.RelatedItemID
    WHERE upper(r.ItemID) = upper(trim($1)) AND p.Status = 'A'
    ORDER BY r.SortOrder, p.ItemID;
$$;
