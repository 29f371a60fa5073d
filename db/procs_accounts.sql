-- ZenmeVo stored procedures the account pages reach beyond procs_customers.sql: the order history
-- (MyOrders) and copying the account into the cart (MyAccountDetail's Save). Parameters are used as
-- $1, $2 ... inside, because their names are also column names.

-- The customer's orders, newest first; MyOrders shows the status text (cell 2) and tracking number (cell 3).
CREATE FUNCTION spwcorderreturncustomerorders(customerid integer DEFAULT NULL)
RETURNS TABLE("OrderID" integer, "OrderDate" timestamp, "OrderStatusDesc" citext, "ShipTrackingNumber" citext,
    "PONumber" citext, "GrandTotal" numeric(19,4)) LANGUAGE sql AS $$
    SELECT o.OrderID, o.OrderDate, s.OrderStatusDesc, o.ShipTrackingNumber, o.PONumber, o.GrandTotal
    FROM tblOrders o JOIN tblOrderStatus s ON s.OrderStatusID = o.OrderStatusID
    WHERE o.CustomerID = $1
    ORDER BY o.OrderDate DESC, o.OrderID DESC;
$$;

-- Gives the cart to the customer and copies the account's address, e-mail and phone into the cart's
-- billing and shipping fields: every field when overwritecartdata is true, else only the empty ones.
CREATE FUNCTION spwccartupdatecartdetailsfromcustomer(cartid integer DEFAULT NULL, customerid integer DEFAULT NULL,
        overwritecartdata boolean DEFAULT false) RETURNS void LANGUAGE sql AS $$
    UPDATE tblCarts c SET CustomerID = u.CustomerID,
        BillFirstName = CASE WHEN $3 OR coalesce(c.BillFirstName, '') = '' THEN u.FirstName ELSE c.BillFirstName END,
        BillLastName = CASE WHEN $3 OR coalesce(c.BillLastName, '') = '' THEN u.LastName ELSE c.BillLastName END,
        BillAddressLine1 = CASE WHEN $3 OR coalesce(c.BillAddressLine1, '') = '' THEN u.AddressLine1 ELSE c.BillAddressLine1 END,
        BillAddressLine2 = CASE WHEN $3 OR coalesce(c.BillAddressLine2, '') = '' THEN u.AddressLine2 ELSE c.BillAddressLine2 END,
        BillCity = CASE WHEN $3 OR coalesce(c.BillCity, '') = '' THEN u.City ELSE c.BillCity END,
        BillStateProvinceID = CASE WHEN $3 OR coalesce(c.BillStateProvinceID, 0) = 0 THEN u.StateProvinceID ELSE c.BillStateProvinceID END,
        BillCountryID = CASE WHEN $3 OR coalesce(c.BillCountryID, 0) = 0 THEN u.CountryID ELSE c.BillCountryID END,
        BillPostalCode = CASE WHEN $3 OR coalesce(c.BillPostalCode, '') = '' THEN u.PostalCode ELSE c.BillPostalCode END,
        BillEmail = CASE WHEN $3 OR coalesce(c.BillEmail, '') = '' THEN u.Email ELSE c.BillEmail END,
        BillPhone = CASE WHEN $3 OR coalesce(c.BillPhone, '') = '' THEN u.Phone ELSE c.BillPhone END,
        ShipFirstName = CASE WHEN $3 OR coalesce(c.ShipFirstName, '') = '' THEN u.FirstName ELSE c.ShipFirstName END,
        ShipLastName = CASE WHEN $3 OR coalesce(c.ShipLastName, '') = '' THEN u.LastName ELSE c.ShipLastName END,
        ShipAddressLine1 = CASE WHEN $3 OR coalesce(c.ShipAddressLine1, '') = '' THEN u.AddressLine1 ELSE c.ShipAddressLine1 END,
        ShipAddressLine2 = CASE WHEN $3 OR coalesce(c.ShipAddressLine2, '') = '' THEN u.AddressLine2 ELSE c.ShipAddressLine2 END,
        ShipCity = CASE WHEN $3 OR coalesce(c.ShipCity, '') = '' THEN u.City ELSE c.ShipCity END,
        ShipStateProvinceID = CASE WHEN $3 OR coalesce(c.ShipStateProvinceID, 0) = 0 THEN u.StateProvinceID ELSE c.ShipStateProvinceID END,
        ShipCountryID = CASE WHEN $3 OR coalesce(c.ShipCountryID, 0) = 0 THEN u.CountryID ELSE c.ShipCountryID END,
        ShipPostalCode = CASE WHEN $3 OR coalesce(c.ShipPostalCode, '') = '' THEN u.PostalCode ELSE c.ShipPostalCode END,
        ShipEmail = CASE WHEN $3 OR coalesce(c.ShipEmail, '') = '' THEN u.Email ELSE c.ShipEmail END,
        ShipPhone = CASE WHEN $3 OR coalesce(c.ShipPhone, '') = '' THEN u.Phone ELSE c.ShipPhone END
    FROM tblCustomers u
    WHERE c.CartID = $1 AND u.CustomerID = $2;
$$;
