-- Sample rows of the central database for the online tests.
set search_path = dbo, public;
insert into site values (1, 'GENERAL', 0), (2, 'NORTH', 0);
insert into store values (10, 'ST01', 'Main Store', 1), (11, 'ST02', 'Theatre Store', 1), (12, 'ST03', 'North Store', 2);
insert into staff values (5, 'OP1', 'Olive Operator', 1), (6, 'OP2', 'Oscar Second', 1);
insert into staffpermission values (5, 103), (5, 104), (5, 105), (5, 107), (5, 110), (5, 112), (6, 107);
insert into uom values (1, 'EACH');
insert into supplierlist values (1, 'SUPP1');
insert into pack_template values ('TRAY', 'Basic tray', 'SC1', 'W1', 1, 'Y', 'N');
insert into pack values ('PACK1', 'TRAY');
insert into consumablepack values ('CONS1', 'Consumable pack');
insert into productcatalogue values (100, 'STOCK1', 'Gauze swabs', 'GZ-100', 'GZ-100', false),
    (101, 'TRACK1', 'Bone screw', 'BS-7', 'BS-7', false);
insert into productsupplieritem values (100, 1, 1, 'GZ-100', 1, ''), (101, 1, 1, 'BS-7', 1, 'RB1');
insert into storecatalogue values (1000, 10, 100, 'Gauze swabs', 1, '', false), (1001, 10, 101, 'Bone screw', 1, 'RB1', true);
insert into storestockitem values (1, 1000, 10, 100, 1, 'GZ-100', '', 50, null), (2, 1001, 10, 101, 1, 'BS-7', 'LOT7', 5, '2030-01-01');
insert into processed values ('PACK1', '000000000001', 'REL'), ('PACK1', '000000000002', 'PRO');
insert into itemowner values ('ST01', '000000000001');
insert into settings values ('N', 'N');
insert into gs1 values ('09501101530003', 'GZ-100');
-- Theatre jobs
insert into theatre values (1, 'Theatre 1', 1), (2, 'Theatre 2', 1);
insert into patient values ('MRN1', 'Pat Smith', '1950-02-03', 'GENERAL');
insert into productcatalogue values (102, 'DRAPE1', 'Drape', '', '', true);
insert into productsupplieritem values (102, 1, 1, 'DR-1', 1, '');
insert into storecatalogue values (1002, 10, 102, 'Drape', 1, '', false);
insert into processed values ('PACK1', '000000000003', 'USE'), ('PACK1', '000000000004', 'DEF'),
    ('PACK1', '000000000005', 'REL'), ('PACK1', '000000000006', 'UNS'), ('PACK1', '000000000007', 'REL'),
    ('PACK1', '000000000008', 'USE'), ('PACK1', '000000000009', 'USE');
insert into used values ('000000000003', 'MRN9'), ('000000000008', 'MRN1');
insert into serialtrans values ('000000000004', 1, 'Old tear'), ('000000000004', 2, 'Torn wrap');
insert into patientprocedureheader values (1, '', 'REF9', 0, current_date, '', 0), (2, 'MRN1', 'R2', 1, current_date, '', 0);
insert into patientproceduredetail values (1, 10, 'PACK1', '000000000005', 0, 1, 0),
    (2, 10, 'STOCK1', '', 0, 3, 0), (2, 10, 'TRACK1', 'LOT7', 0, 1, 0);
insert into surgeonlist values (1, 'DR1', 'Dr Who');
insert into procedurelist values (1, 'PROC1', 'Knee');
insert into preferencecategory values (1, 1);
insert into preferencecardheader values (1, 1, 1, 10, 1);
insert into preferencecarddetail values (1, 100, 'STOCK1', 1, 2), (1, 102, 'DRAPE1', 1, 1), (1, 101, 'TRACK1', 1, 1);
-- Stores jobs
insert into purchaseorderheader values (1, 'PO100', 10);
insert into purchaseorderdetail values (1, 100, 1, 5), (1, 101, 1, 2);
insert into storestockitem values (3, 1001, 10, 101, 1, 'BS-7', 'OLD1', 5, '2020-01-01');
insert into procedurelist values (2, 'PROC2', 'Hip');
insert into preferencecardheader values (2, 1, 2, 10, 1);
insert into preferencecarddetail values (2, 102, 'DRAPE1', 1, 1);
