-- Sample data, a stand-in for the FA system's account master and the product's module setup
-- (neither is in this repository): a few accounts, the stored settings, and the cash, bank and
-- credit rows of several modules. Loaded after db/schema.sql by the README's start command.

INSERT INTO fa_account (nacc_code, cacc_desc) VALUES
    (1001, 'Cash in Hand'),
    (1002, 'Petty Cash'),
    (2001, 'State Bank Current A/c'),
    (2002, 'Card Settlement A/c'),
    (3001, 'Sundry Debtors - Corporate'),
    (3002, 'Sundry Debtors - Insurance'),
    (4001, 'Round Off A/c'),
    (4002, 'GST Input A/c');

INSERT INTO fa_parameter_settings VALUES
    (1, true, false, true, false, false, 4002, 0, 0, 0, 5.00, 4001, 0, 0, 0, 0,
     false, true, false, 1002, 0, 0, 0, 0, 0, 0, 0, 1001, 0, 0, 0, 0, 0);

INSERT INTO fa_cash_account (modules_code, postingtype, nacc_code) VALUES
    ('OPP', 'CASH', 1001),
    ('IPP', 'CASH', 1001),
    ('PBP', 'CASH', 1002),
    ('DBP', 'CASH', NULL),
    ('NSP', 'CASH', NULL);

INSERT INTO fa_bank_paytype (bpc_paytypes) VALUES ('Card'), ('Cheque');

INSERT INTO fa_bank_account (modules_code, bpc_paytypes, postingtype, nacc_code) VALUES
    ('OPP', 'Card', 'CARD', 2002),
    ('DBP', 'Card', 'CARD', NULL),
    ('PBP', 'Card', 'CARD', 2002),
    ('IPP', 'Cheque', 'CHEQUE', 2001),
    ('DBP', 'Cheque', 'CHEQUE', 2001),
    ('CBP', 'Cheque', 'CHEQUE', NULL);

INSERT INTO fa_credit_paytype (bpc_paytypes) VALUES ('Corporate'), ('Insurance');

INSERT INTO fa_credit_account (modules_code, postingtype1, postingtype, nacc_code) VALUES
    ('OPP', 'Corporate', 'CORP', 3001),
    ('UCP', 'Corporate', 'CORP', 0),
    ('IPP', 'Insurance', 'INS', 3002),
    ('UCP', 'Insurance', 'INS', 3002);
