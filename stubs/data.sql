-- STAND-IN data for what other screens of the larger program enter: one hospital with its settings, users
-- with different rights, patients and refund requests. Users: ADMIN holds every approval right, CL_PRINT
-- and CL_CANCEL_REFUND; ADVUSER may approve advances only; CLERK holds no approval right.
INSERT INTO HOSPITAL (MH_CODE, MH_DECIMAL) VALUES ('H01', 3);
INSERT INTO HOSPITALSETTINGS (MH_CODE, MHC_REFUNDAUTOAPPROVE, MHC_PTPREFIX, MHC_PTNOLENGTH) VALUES ('H01', 'N', 'MR', 10);

INSERT INTO USERS (US_CODE, USC_NAME) VALUES ('ADMIN', 'Asha Menon'), ('ADVUSER', 'Vikram Das'), ('CLERK', 'Leena Joseph');
INSERT INTO USERRIGHTS (MH_CODE, US_CODE, CMENU_MODULE, CMENU_UNIQUEID) VALUES
    ('H01', 'ADMIN', 'CL', 'ALLOW_REFREQAPPR_OPR'), ('H01', 'ADMIN', 'CL', 'ALLOW_REFREQAPPR_BIL'),
    ('H01', 'ADMIN', 'CL', 'ALLOW_REFREQAPPR_ADV'), ('H01', 'ADMIN', 'CL', 'CL_PRINT'),
    ('H01', 'ADMIN', 'CL', 'CL_CANCEL_REFUND'), ('H01', 'ADVUSER', 'CL', 'ALLOW_REFREQAPPR_ADV');

INSERT INTO PATIENT (PT_NO, PTC_PTNAME) VALUES
    ('MR00000001', 'ANITA RAO'), ('MR00000002', 'JOHN MATHEW'), ('MR00000003', 'FATIMA NOOR'), ('MR00000004', 'RAVI KUMAR');

INSERT INTO REFUNDREQMAST (MH_CODE, PT_NO, IP_NO, RFC_TYPE, RFC_BILLTYPE, RFC_MODULESLNO, BILLNO, BILLDATE, AMOUNT, REFAMT,
        REFPAYMODE, RFC_REMARKS, RFD_DATE, US_CODE, RRC_REFMODE, RFC_APPROVED, RFC_CANCEL) VALUES
    ('H01', 'MR00000001', NULL, 'OPR', 'T', 101, 'OP/1001', CURRENT_DATE, 1500, 250, 'Cash', 'Test not done', CURRENT_DATE + time '09:15', 'CLERK', NULL, 'N', 'N'),
    ('H01', 'MR00000002', 'IP/0042', 'BIL', 'F', 102, 'IB/2001', CURRENT_DATE - 1, 48250.5, 1250.5, 'Cash', 'Excess collected', CURRENT_DATE + time '11:40', 'ADMIN', NULL, 'N', 'N'),
    ('H01', 'MR00000003', NULL, 'ADV', 'T', 103, 'AD/3001', CURRENT_DATE, 5000, 5000, 'Cash', 'Advance not used', CURRENT_DATE + time '16:05', 'CLERK', NULL, 'N', 'N'),
    ('H01', 'MR00000004', NULL, 'OPR', 'T', 104, 'OP/1002', CURRENT_DATE, 800, 800, 'Credit Card', 'Duplicate bill', CURRENT_DATE + time '23:10', 'ADMIN', NULL, 'N', 'N'),
    ('H01', 'MR00000001', NULL, 'BIL', 'F', 105, 'IB/2002', CURRENT_DATE - 2, 3200, 400, 'Cash', 'Discount after billing', CURRENT_DATE - 1 + time '10:30', 'ADMIN', 'D', 'N', 'N'),
    ('H01', 'MR00000002', 'IP/0042', 'ADV', 'T', 106, 'AD/3002', CURRENT_DATE - 3, 10000, 2000, 'Cash', 'Partial advance refund', CURRENT_DATE - 2 + time '14:20', 'CLERK', 'C', 'Y', 'N'),
    ('H01', 'MR00000003', NULL, 'OPR', 'T', 107, 'OP/1003', CURRENT_DATE - 3, 600, 600, 'Cash', 'Entered twice', CURRENT_DATE - 3 + time '12:00', 'ADMIN', NULL, 'N', 'Y');
