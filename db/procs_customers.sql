-- ZenmeVo stored procedures of the customer accounts (Customers.vb, DropdownLists.vb), one PostgreSQL
-- function each; parameters are used as $1, $2 ... inside, because their names are also column names.

-- The account's fields; no row for an unknown customer.
CREATE FUNCTION spwccustomerreturncustomerdetails(customerid integer DEFAULT NULL)
RETURNS TABLE("UserID" citext, "FirstName" citext, "LastName" citext, "AddressLine1" citext,
    "AddressLine2" citext, "City" citext, "CountryID" integer, "StateProvinceID" integer,
    "PostalCode" citext, "Email" citext, "Phone" citext, "ERPCustID" citext, "ApprovedDealer" boolean,
    "CompanyID" citext, "MASCustomerID" citext, "MASCustomerKey" integer) LANGUAGE sql AS $$
    SELECT UserID, FirstName, LastName, AddressLine1, AddressLine2, City, CountryID, StateProvinceID,
           PostalCode, Email, Phone, ERPCustID, ApprovedDealer, CompanyID, MASCustomerID, MASCustomerKey
    FROM tblCustomers WHERE CustomerID = $1;
$$;

-- RETURN -2 when another account has the e-mail, -3 when another account has the CompanyID/ERPCustID
-- pair, else 0 after saving.
CREATE FUNCTION spwccustomerupdatecustomerdetails(customerid integer DEFAULT NULL, firstname citext DEFAULT NULL,
        lastname citext DEFAULT NULL, addressline1 citext DEFAULT NULL, addressline2 citext DEFAULT NULL,
        city citext DEFAULT NULL, countryid integer DEFAULT NULL, stateprovinceid integer DEFAULT NULL,
        postalcode citext DEFAULT NULL, email citext DEFAULT NULL, phone citext DEFAULT NULL,
        erpcustid citext DEFAULT NULL, approveddealer boolean DEFAULT false, companyid integer DEFAULT NULL,
        mascustomerid citext DEFAULT NULL, mascustomerkey integer DEFAULT 0) RETURNS integer LANGUAGE plpgsql AS $$
BEGIN
    IF EXISTS (SELECT 1 FROM tblCustomers c WHERE lower(c.Email) = lower(trim($10)) AND c.CustomerID <> $1) THEN
        RETURN -2;
    END IF;
    IF coalesce($12, '') <> '' AND EXISTS (SELECT 1 FROM tblCustomers c WHERE c.ERPCustID = $12
            AND c.CompanyID IS NOT DISTINCT FROM $14::citext AND c.CustomerID <> $1) THEN
        RETURN -3;
    END IF;
    UPDATE tblCustomers c SET FirstName = $2, LastName = $3, AddressLine1 = $4, AddressLine2 = $5, City = $6,
        CountryID = $7, StateProvinceID = $8, PostalCode = $9, Email = trim($10), Phone = $11,
        ERPCustID = coalesce($12, ''), ApprovedDealer = coalesce($13, false), CompanyID = $14::citext,
        MASCustomerID = $15, MASCustomerKey = coalesce($16, 0)
    WHERE c.CustomerID = $1;
    RETURN 0;
END $$;

-- RETURN the new CustomerID, or -1 user id taken, -2 e-mail taken, -3 ERPCustID taken in that company.
CREATE FUNCTION spwccustomerinsertcustomerdetails(userid citext DEFAULT NULL, password bytea DEFAULT NULL,
        firstname citext DEFAULT NULL, lastname citext DEFAULT NULL, addressline1 citext DEFAULT NULL,
        addressline2 citext DEFAULT NULL, city citext DEFAULT NULL, countryid integer DEFAULT NULL,
        stateprovinceid integer DEFAULT NULL, postalcode citext DEFAULT NULL, email citext DEFAULT NULL,
        phone citext DEFAULT NULL, erpcustid citext DEFAULT NULL, approveddealer boolean DEFAULT false,
        companyid integer DEFAULT NULL, mascustomerid citext DEFAULT NULL, mascustomerkey integer DEFAULT 0)
RETURNS integer LANGUAGE plpgsql AS $$
DECLARE
    newID integer;
BEGIN
    IF EXISTS (SELECT 1 FROM tblCustomers c WHERE lower(c.UserID) = lower(trim($1))) THEN
        RETURN -1;
    END IF;
    IF EXISTS (SELECT 1 FROM tblCustomers c WHERE lower(c.Email) = lower(trim($11))) THEN
        RETURN -2;
    END IF;
    IF coalesce($13, '') <> '' AND EXISTS (SELECT 1 FROM tblCustomers c WHERE c.ERPCustID = $13
            AND c.CompanyID IS NOT DISTINCT FROM $15::citext) THEN
        RETURN -3;
    END IF;
    INSERT INTO tblCustomers (UserID, Password, FirstName, LastName, AddressLine1, AddressLine2, City, CountryID,
        StateProvinceID, PostalCode, Email, Phone, ERPCustID, ApprovedDealer, CompanyID, MASCustomerID, MASCustomerKey)
    VALUES (trim($1), $2, $3, $4, $5, $6, $7, $8, $9, $10, trim($11), $12, coalesce($13, ''), coalesce($14, false),
        $15::citext, $16, coalesce($17, 0))
    RETURNING CustomerID INTO newID;
    RETURN newID;
END $$;

-- Customers whose fields start with every filter given; an empty filter matches all.
CREATE FUNCTION spwccustomerfindcustomer(firstname citext DEFAULT NULL, lastname citext DEFAULT NULL,
        phone citext DEFAULT NULL, postalcode citext DEFAULT NULL, email citext DEFAULT NULL,
        erpcustid citext DEFAULT NULL, userid citext DEFAULT NULL)
RETURNS TABLE("CustomerID" integer, "UserID" citext, "FirstName" citext, "LastName" citext,
    "Phone" citext, "PostalCode" citext, "Email" citext, "ERPCustID" citext) LANGUAGE sql AS $$
    SELECT CustomerID, UserID, FirstName, LastName, Phone, PostalCode, Email, ERPCustID FROM tblCustomers
    WHERE FirstName ILIKE coalesce($1, '') || '%' AND LastName ILIKE coalesce($2, '') || '%'
      AND coalesce(Phone, '') ILIKE coalesce($3, '') || '%' AND coalesce(PostalCode, '') ILIKE coalesce($4, '') || '%'
      AND coalesce(Email, '') ILIKE coalesce($5, '') || '%' AND ERPCustID ILIKE coalesce($6, '') || '%'
      AND UserID ILIKE coalesce($7, '') || '%'
    ORDER BY LastName, FirstName;
$$;

CREATE FUNCTION spwccustomerreturnuseridfromcustomer(customerid integer DEFAULT NULL)
RETURNS TABLE("UserID" citext) LANGUAGE sql AS $$
    SELECT UserID FROM tblCustomers WHERE CustomerID = $1;
$$;

CREATE FUNCTION spwccustomerupdatecustomerpassword(customerid integer DEFAULT NULL, password bytea DEFAULT NULL)
RETURNS void LANGUAGE sql AS $$
    UPDATE tblCustomers SET Password = $2 WHERE CustomerID = $1;
$$;

-- RETURN the CustomerID for the user id (any case) and password hash, or 0.
CREATE FUNCTION spwccustomerreturncustomerid(userid citext DEFAULT NULL, password bytea DEFAULT NULL)
RETURNS integer LANGUAGE sql AS $$
    SELECT coalesce((SELECT CustomerID FROM tblCustomers WHERE lower(UserID) = lower(trim($1)) AND Password = $2), 0);
$$;

CREATE FUNCTION spwccustomerreturncustomerbyemail(email citext DEFAULT NULL)
RETURNS TABLE("CustomerID" integer, "UserID" citext) LANGUAGE sql AS $$
    SELECT CustomerID, UserID FROM tblCustomers WHERE lower(Email) = lower(trim($1)) ORDER BY CustomerID LIMIT 1;
$$;

CREATE FUNCTION spwcreturncountrylist() RETURNS TABLE("CountryID" integer, "CountryName" citext) LANGUAGE sql AS $$
    SELECT CountryID, CountryName FROM tblCountries ORDER BY CountryID;
$$;
