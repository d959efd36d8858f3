-- The central database as the program reads it (SQLServerStuff): those tables with those columns,
-- and the two functions it calls. PostgreSQL; loaded by stubs/SqlServer/start.sh.
create schema if not exists dbo;
set search_path = dbo, public;
alter database telmetor set search_path = dbo, public;

create table site (siteid int primary key, sitecode text, deleted int default 0);
create table store (storeid int primary key, storecode text, storename text, siteid int);
create table staff (staffid int primary key, staffcode text, staffname text, siteid int);
create table staffpermission (staffid int, permission int);
create table uom (uomid int primary key, code text);
create table supplierlist (supplierlistid int primary key, suppliercode text);
create table productcatalogue (maqsid int primary key, itemcode text, productdescription text,
    lastpartnumber text, cleanpartnumber text, nonsterile boolean default false);
create table productsupplieritem (maqsid int, supplierlistid int, originalsupplierid int,
    partnumber text, uomid int, rebatecode text);
create table storecatalogue (storecatalogueid int primary key, storeid int, maqsid int,
    productdescription text, defaultposupplierlistid int, rebatecode text, istrack boolean default false);
create table storestockitem (storestockitemid int primary key, storecatalogueid int, storeid int,
    maqsid int, supplierlistid int, partnumber text, lotnumber text, qty int, expirydate timestamp);
create table purchaseorderheader (purchaseorderheaderid int primary key, orderid text, storeid int);
create table purchaseorderdetail (purchaseorderheaderid int, maqsid int, uomid int, qtyonbackorder int);
create table patient (mrn text, name text, dob timestamp, site_id text);
create table patientprocedureheader (patientprocedureheaderid int primary key, mrn text,
    refnumber text, statusid int, proceduredate timestamp, casenumber text, deleted int default 0);
create table patientproceduredetail (patientprocedureheaderid int, storeid int, itemcode text,
    seriallotnumber text, itemtypefromid int default 0, qty int, deleted int default 0);
create table processed (itemcode text, serialno text, endofcycle text);
create table used (serialno text, patientid text);
create table serialtrans (serialno text, seq int, detail text);
create table gs1 (gtin text, part_number text);
create table itemowner (accountno text, serialno text);
create table settings (noinventory text, strict_assigns text);
create table surgeonlist (surgeonlistid int primary key, providerref text, surgeonname text);
create table procedurelist (procedurelistid int primary key, procedurecode text, proceduredescription text);
create table preferencecategory (preferencecategoryid int primary key, autoassign int);
create table preferencecardheader (preferencecardheaderid int primary key, surgeonlistid int,
    procedurelistid int, storeid int, siteid int);
create table preferencecarddetail (preferencecardheaderid int, maqsid int, itemcode text,
    preferencecategoryid int, qty int);
create table consumablepack (packcode text, packdescription text);
create table pack_template (pt_code text primary key, description text, ster_combo text,
    wash_combo text, weightingid int, tracked text, biocheck text);
create table pack (itemcode text, pt_code text);
create table inst_template (it_code text, specialproc text);
create table pack_instruments (pack_itemcode text, it_code text);
create table theatre (theatreid int primary key, theatreroom text, siteid int);

-- The kind of an item code: P a pack, C a consumable pack, S a catalogue item, W none of them.
create function dbo.getitemtype(code text) returns text language sql stable as $$
    select case when exists (select 1 from pack where itemcode = code) then 'P'
                when exists (select 1 from consumablepack where packcode = code) then 'C'
                when exists (select 1 from productcatalogue where itemcode = code) then 'S'
                else 'W' end
$$;

-- The operator of that code at that site, and whether the permission is granted to them:
-- no row for an unknown operator.
create function dbo.ufn_getstaffallow(opcode text, permission int, sitecode text)
returns table (addallow boolean, staffname text, staffid int) language sql stable as $$
    select exists (select 1 from staffpermission p where p.staffid = s.staffid and p.permission = $2),
           s.staffname, s.staffid
    from staff s join site on site.siteid = s.siteid
    where s.staffcode = $1 and site.sitecode = $3
$$;
