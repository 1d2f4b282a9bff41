-- Settings and sample rows. Dates count from the day the database is made.

INSERT INTO HOSPITAL VALUES ('HO01', 'City General Hospital', 2, 'N');

INSERT INTO STORE VALUES ('ST01', 'Main Store', 0);
INSERT INTO STORE VALUES ('ST02', 'Ward Store', 0);

INSERT INTO USERS VALUES ('U001', 'Anita Rao');
INSERT INTO USERS VALUES ('U002', 'Vijay Menon');

INSERT INTO ITEM_CATEGORY VALUES ('TAB', 'Tablets and capsules', 'Y');
INSERT INTO ITEM_CATEGORY VALUES ('SUR', 'Surgicals', 'N');

INSERT INTO ITEM VALUES ('IT001', 'Paracetamol 500mg Tab', 'TAB', 0, 0, 0, 0, 1, 10);
INSERT INTO ITEM VALUES ('IT002', 'Amoxicillin 250mg Cap', 'TAB', 5, 20, 0, 40, 1, 10);
INSERT INTO ITEM VALUES ('IT003', 'Cotton Roll 100g', 'SUR', 0, 0, 0, 0, 1, 1);
INSERT INTO ITEM VALUES ('IT004', 'Cetirizine 10mg Tab', 'TAB', 0, 0, 0, 0, 1, 10);
INSERT INTO ITEM VALUES ('IT005', 'Pantoprazole 40mg Tab', 'TAB', 0, 0, 0, 0, 1, 15);

INSERT INTO STORE_ITEM VALUES ('ST01', 'IT001');
INSERT INTO STORE_ITEM VALUES ('ST01', 'IT002');
INSERT INTO STORE_ITEM VALUES ('ST01', 'IT003');
INSERT INTO STORE_ITEM VALUES ('ST01', 'IT004');
INSERT INTO STORE_ITEM VALUES ('ST02', 'IT001');
INSERT INTO STORE_ITEM VALUES ('ST02', 'IT005');

INSERT INTO SUPPLIER VALUES ('SU01', 'Medline Distributors');
INSERT INTO SUPPLIER VALUES ('SU02', 'Apex Pharma Agencies');

INSERT INTO TAX VALUES ('TX05', 'GST 5%', 5, 5);
INSERT INTO TAX VALUES ('TX12', 'GST 12%', 12, 12);

-- Paracetamol: two batches in date and one expired; Amoxicillin: one batch; Cotton: no batch;
-- Cetirizine: no stock.
INSERT INTO ITEM_STOCK VALUES ('ST01', 'IT001', 'G1001', 'G', date('now', '-40 days'), '001', 'PCM2401', date('now', '+1 year'), 100, 1.2, 'N', 2, 'N', 2, 1, 10, 'TX05', 'SU01');
INSERT INTO ITEM_STOCK VALUES ('ST01', 'IT001', 'G1002', 'G', date('now', '-20 days'), '001', 'PCM2402', date('now', '+2 years'), 50, 1.25, 'N', 2.1, 'N', 2.1, 1, 10, 'TX05', 'SU02');
INSERT INTO ITEM_STOCK VALUES ('ST01', 'IT001', 'G0950', 'G', date('now', '-400 days'), '001', 'PCM2301', date('now', '-10 days'), 20, 1.1, 'N', 1.9, 'N', 1.9, 1, 10, 'TX05', 'SU01');
INSERT INTO ITEM_STOCK VALUES ('ST01', 'IT002', 'G1001', 'G', date('now', '-40 days'), '002', 'AMX2401', date('now', '+1 year'), 60, 8, 'N', 15, 'N', 15, 1, 10, 'TX12', 'SU01');
INSERT INTO ITEM_STOCK VALUES ('ST01', 'IT003', 'G1003', 'G', date('now', '-15 days'), '001', '', date('now', '+3 years'), 30, 45, 'N', 60, 'N', 60, 1, 1, 'TX12', 'SU02');
INSERT INTO ITEM_STOCK VALUES ('ST02', 'IT001', 'G2001', 'G', date('now', '-30 days'), '001', 'PCM2401', date('now', '+1 year'), 40, 1.2, 'N', 2, 'N', 2, 1, 10, 'TX05', 'SU01');

-- Adjustments: yesterday's, verified; and one of last month, whose stock process is done.
INSERT INTO STOCK_ADJUSTMENT VALUES (1, 'ST01', date('now', '-1 day'), 'U002', 'HO01', 'IT001', 'PCM2401', 'E', 5, 0, 'Count correction', 'SU01', 'TX05', 1.2, 'N', 2, 'N', date('now', '+1 year'), 1, 10, 'O', '001', 'G1001', 'G', date('now', '-40 days'), 'N');
INSERT INTO STOCK_ADJUSTMENT_VERIFY VALUES (1, 'U001', date('now'));
INSERT INTO STOCK_ADJUSTMENT VALUES (2, 'ST01', date('now', 'start of month', '-1 month', '+4 days'), 'U001', 'HO01', 'IT002', 'AMX2401', 'S', 2, 0, 'Damaged strips', 'SU01', 'TX12', 8, 'N', 15, 'N', date('now', '+1 year'), 1, 10, 'O', '002', 'G1001', 'G', date('now', '-40 days'), 'N');
INSERT INTO MONTHLY_PROCESS VALUES ('ST01', date('now', 'start of month', '-1 month'), 'S');
