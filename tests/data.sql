-- Test data, loaded by test.sh before the tests run.
TRUNCATE ins_prerequest, assessment, admission, bed, patient_insurance, policy, tpa, ins_company, patient_message, patient RESTART IDENTITY CASCADE;
UPDATE hospital SET hospital_decimal = 3;
INSERT INTO patient VALUES ('P001', 'Ravi Kumar', 'M', 40, 2, 5, '9876543210'),
    ('P002', 'Anita Rao <Ani>', 'F', 30, 0, 1, '9123456780'), ('P003', 'Blocked Person', 'M', 50, 1, 1, '9000000000');
INSERT INTO patient_message VALUES ('P003', 'Patient has pending dues');
INSERT INTO ins_company VALUES ('IC1', 'STAR HEALTH'), ('IC2', 'UNITED INSURANCE');
INSERT INTO tpa VALUES ('TP1', 'MEDI ASSIST'), ('TP2', 'VIDAL HEALTH');
INSERT INTO policy VALUES ('PO1', 'FAMILY FLOATER', 'F'), ('PO2', 'GOLD PLAN', 'G'), ('PO3', 'CASHLESS', 'T');
INSERT INTO patient_insurance (pt_no, in_code, tp_code, po_code, ins_policyno, ind_pto) VALUES
    ('P001', 'IC1', 'TP1', 'PO1', 'CARD-OLD', '2027-03-31'), ('P001', 'IC2', 'TP2', 'PO2', 'CARD-NEW', '2028-06-30');
INSERT INTO bed VALUES ('B01', 'OP-CHAIR-1'), ('B02', 'WARD-12');
INSERT INTO admission VALUES ('P001', 'B02', NULL);
INSERT INTO assessment VALUES ('A100', 'P002', 2500.5, 'PO1', 'ASS-CARD-9', 'IC1'),
    ('A101', 'P002', 100, NULL, 'ASS-CARD-8', 'IC1'), ('A102', 'P002', 100, 'PO1', NULL, 'IC1'),
    ('A103', 'P002', NULL, 'PO3', 'ASS-CARD-7', 'TP1');
