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
