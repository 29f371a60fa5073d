-- ZenmeVo stored procedures of the cart pages (coupons, lost sales, quotes, ERP prices), one PostgreSQL
-- function each; parameters are used as $1, $2 ... inside, because their names are also column names.

-- Adds a coupon to the cart as one line of -CouponAmount (once per cart).
-- RETURN: the cart line id; -2 no such cart; -1 no such coupon, not active, not yet issued or expired.
CREATE FUNCTION spwccartinsertcartitemcoupon(cartid integer DEFAULT NULL, couponid citext DEFAULT NULL)
RETURNS integer LANGUAGE plpgsql AS $$
#variable_conflict use_column
DECLARE
    coupon tblCoupons%ROWTYPE;
    lineID integer;
BEGIN
    IF NOT EXISTS (SELECT 1 FROM tblCarts WHERE CartID = $1) THEN
        RETURN -2;
    END IF;
    SELECT * INTO coupon FROM tblCoupons
        WHERE upper(CouponID) = upper(trim($2)) AND CouponStatusID = 1
          AND IssueDate <= now() AND (ExpirationDate IS NULL OR ExpirationDate >= now());
    IF NOT FOUND THEN
        RETURN -1;
    END IF;
    SELECT CartItemID INTO lineID FROM tblCartItems WHERE CartID = $1 AND ItemID = coupon.CouponID;
    IF lineID IS NULL THEN
        INSERT INTO tblCartItems (CartID, ItemID, Quantity, UnitOption, Price)
            VALUES ($1, coupon.CouponID, 1, 1, -coupon.CouponAmount)
            RETURNING CartItemID INTO lineID;
    END IF;
    RETURN lineID;
END $$;

-- Records a lost sale; RETURN = its id.
CREATE FUNCTION spwccartinsertcartitemlostsale(cartid integer DEFAULT NULL, itemid citext DEFAULT NULL,
        quantity integer DEFAULT NULL, itemplacedid citext DEFAULT NULL) RETURNS integer LANGUAGE sql AS $$
    INSERT INTO tblLostSales (CartID, ItemID, Quantity, ItemPlacedID)
        VALUES ($1, trim($2), coalesce($3, 0), coalesce(nullif(trim($4), ''), 'I'))
        RETURNING LostSaleID;
$$;

-- Writes the ERP's price of one piece to every line of the item in the cart; a set line (unit option 2)
-- of an item whose single and set prices differ costs SetQuantity pieces, as ShoppingCart.ReturnItemQuote
-- prices it.
CREATE FUNCTION spwccartupdatecartitempricefromerp(cartid integer DEFAULT NULL, itemid citext DEFAULT NULL,
        itemsingleunitprice numeric DEFAULT NULL) RETURNS void LANGUAGE sql AS $$
    UPDATE tblCartItems i
       SET Price = CASE WHEN i.UnitOption = 2 AND p.SinglePrice <> coalesce(p.SetPrice, 0)
                        THEN $3 * p.SetQuantity
                        ELSE $3 END
      FROM tblProducts p
     WHERE i.CartID = $1 AND i.ItemID = trim($2) AND p.ItemID = i.ItemID;
$$;

-- The item and quantity to price, as the ERP's ReturnObvoRiaPricingCalcs reads them; no row for an
-- unknown or inactive item.
CREATE FUNCTION spwccartreturnitemquotecalcs(itemid citext DEFAULT NULL, itemqty integer DEFAULT NULL,
        unitoption integer DEFAULT NULL)
RETURNS TABLE ("ItemID" text, "ItemQty" integer, "UnitOption" integer) LANGUAGE sql AS $$
    SELECT ItemID, greatest(coalesce($2, 1), 1), coalesce(nullif($3, 0), 1)
    FROM tblProducts WHERE upper(ItemID) = upper(trim($1)) AND Status = 'A';
$$;

-- The quote of an item: stock, description, unit price (itemprice when above 0, else the list price of
-- the unit: a whole set for unit option 2), list price and both amounts for the quantity (at least 1).
-- No row for an unknown or inactive item.
CREATE FUNCTION spwccartreturnitemquote(itemid citext DEFAULT NULL, itemprice numeric DEFAULT NULL,
        itemqty integer DEFAULT NULL, unitoption integer DEFAULT NULL)
RETURNS TABLE ("ItemID" text, "ProdDesc" text, "StockSingle" integer, "StockSet" integer, "StockL" integer,
               "StockR" integer, "Price" numeric, "RetailPrice" numeric, "ExtendedAmount" numeric,
               "RetailSubtotal" numeric) LANGUAGE sql AS $$
    SELECT p.ItemID, p.ProdDesc, p.StockSingle, p.StockSet, p.StockL, p.StockR,
           q.Price, r.Retail, q.Price * greatest(coalesce($3, 1), 1), r.Retail * greatest(coalesce($3, 1), 1)
    FROM tblProducts p
    CROSS JOIN LATERAL (SELECT CASE WHEN $4 = 2 AND p.SetQuantity > 1
                                    THEN coalesce(p.SetPrice, p.SinglePrice * p.SetQuantity)
                                    ELSE p.SinglePrice END AS Retail) r
    CROSS JOIN LATERAL (SELECT CASE WHEN $2 > 0 THEN $2 ELSE r.Retail END AS Price) q
    WHERE upper(p.ItemID) = upper(trim($1)) AND p.Status = 'A';
$$;
