-- Sample data standing in for what the hospital system's other modules hold (departments, doctors,
-- hospital settings, patient registration, out-patient visits and prescriptions), so that the page
-- shows something when started. host/start.sh loads it; running it again adds nothing.

INSERT INTO DEPARTMENT (DEPT_CODE, DEPT_NAME) VALUES
    ('GM', 'General Medicine'),
    ('CARD', 'Cardiology')
ON CONFLICT DO NOTHING;

INSERT INTO DOCTOR (DOCODE, DOC_NAME, SALUT_ALIAS, QUALIFICATION, SPECIALITY, DEPT_CODE) VALUES
    ('D001', 'Anita Rao', 'Dr.', 'MBBS, MD', 'Internal Medicine', 'GM'),
    ('D002', 'Vikram Menon', 'Dr.', 'MBBS, DM', 'Interventional Cardiology', 'CARD')
ON CONFLICT DO NOTHING;

INSERT INTO HOSPITAL_SETTINGS (HOSPITAL_NAME, ADDRESS, PHONE, EMAIL, WEB_IMAGE_PATH)
SELECT 'City General Hospital', '12 Lake Road, Springfield', '0400 123 456', 'care@citygeneral.example', '/Images'
WHERE NOT EXISTS (SELECT 1 FROM HOSPITAL_SETTINGS);

INSERT INTO PATIENT (PT_NO, PTC_TITLE, PTC_PTNAME, PTC_SEX, PTD_DOB, PTC_EMAIL, PTC_MOBILE, PTC_LOADD1, PTC_LOADD2,
                     PTC_LOADD3, PTC_LOADD4, PTD_DATE, PTC_LOPHONE, OCCUPATION, MARITAL_STATUS, RELIGION,
                     PTC_NATIONALITY, NEXT_OF_KIN, KIN_RELATION, SOURCE_OF_INFORMATION) VALUES
    ('P0001', 'Mr.', 'Rahul Sharma', 'M', '1980-04-12', 'rahul.sharma@mail.example', '9800011111', '4 Hill View',
     'Park Street', 'Springfield', '560001', '2024-02-10', '0400 222 333', 'Engineer', 'Married', 'Hindu', 'Indian',
     'Priya Sharma', 'Wife', 'Newspaper'),
    ('P0002', 'Mrs.', 'Meena Iyer', 'F', '1957-09-30', 'meena.iyer@mail.example', '9800022222', '18 River Lane',
     NULL, 'Springfield', NULL, '2025-06-01', NULL, 'Teacher', 'Widowed', NULL, 'Indian', NULL, NULL, 'Doctor')
ON CONFLICT DO NOTHING;

INSERT INTO OPVISIT (OPN_KEY, PT_NO, DOCODE, VISIT_DATE, OTHER_ADVICE) VALUES
    ('OP1001', 'P0001', 'D001', '2026-10-05 10:15', 'Drink plenty of water. Review after one week.'),
    ('OP1002', 'P0001', 'D002', '2026-11-20 11:40', 'Walk 30 minutes a day. Low salt diet.'),
    ('OP1003', 'P0002', 'D001', '2026-11-28 09:30', 'Check blood sugar fasting and after food.')
ON CONFLICT DO NOTHING;

INSERT INTO OPPRESCRIPTION (OPN_KEY, SLNO, ITEM_CODE, EXT_MED_CODE, EXTERNAL_MEDICINE, GENERIC_NAME, MEDICINE_NAME, UOM,
                            DOSAGE, FREQUENCY, ROUTE, PERIOD, PERIOD_TYPE, REMARKS, MULTIPLE_FREQ) VALUES
    ('OP1001', 1, 'IT100', NULL, 'N', 'PARACETAMOL', 'CALPOL 500', 'TABLET', 1, '1-1-1', 'Oral', 5, 'Days', 'After food', false),
    ('OP1001', 2, 'IT200', NULL, 'N', 'PREDNISOLONE', 'WYSOLONE 10', 'TABLET', 0, NULL, 'Oral', NULL, NULL, 'Taper', true),
    ('OP1002', 1, NULL, 'EX300', 'Y', 'ATORVASTATIN', 'ATORVA 10', 'TABLET', 1, '0-0-1', 'Oral', 1, 'Months', NULL, false),
    ('OP1002', 2, 'IT400', NULL, 'N', 'ASPIRIN', 'ECOSPRIN 75', 'TABLET', 1, '0-1-0', 'Oral', 1, 'Months', 'After lunch', false),
    ('OP1003', 1, 'IT500', NULL, 'N', 'METFORMIN', 'GLYCOMET 500', 'TABLET', 1, '1-0-1', 'Oral', 2, 'Weeks', NULL, false)
ON CONFLICT DO NOTHING;

INSERT INTO OPMULTIDOSAGE (OPN_KEY, SLNO, ITEM_CODE, EXT_MED_CODE, DOSE, ROUTE, FREQUENCY, PERIOD, PERIOD_TYPE) VALUES
    ('OP1001', 1, 'IT200', NULL, 2, 'Oral', '1-0-1', 3, 'Days'),
    ('OP1001', 2, 'IT200', NULL, 1, 'Oral', '1-0-0', 4, 'Days')
ON CONFLICT DO NOTHING;
