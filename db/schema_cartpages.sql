-- ZenmeVo tables of the cart pages (AddToCart, ShoppingCart): coupons and lost sales.

-- A coupon code a customer enters on the cart page; it becomes a cart line of -CouponAmount.
CREATE TABLE tblCoupons (
    CouponID citext PRIMARY KEY,       -- the code the customer types
    CouponName citext NOT NULL,
    Description citext,
    CouponStatusID integer NOT NULL DEFAULT 1, -- 1 = active
    IssueDate timestamp NOT NULL DEFAULT now(),
    ExpirationDate timestamp,               -- NULL = does not expire
    CouponAmount numeric(19,4) NOT NULL
);

-- An item a customer wanted in a quantity the store could not ship (the cart's lost-sale button).
CREATE TABLE tblLostSales (
    LostSaleID serial PRIMARY KEY,
    CartID integer NOT NULL,
    ItemID citext NOT NULL,
    Quantity integer NOT NULL,
    ItemPlacedID char(1) NOT NULL,          -- 'P' placed by staff (admin address), 'I' over the internet
    CreatedDate timestamp NOT NULL DEFAULT now()
);
