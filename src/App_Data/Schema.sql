-- Tables that the Tele Advice Notes page reads and writes (PostgreSQL).

CREATE TABLE IF NOT EXISTS DEPARTMENT (
    DEPT_CODE varchar(10) PRIMARY KEY,
    DEPT_NAME varchar(100) NOT NULL
);

CREATE TABLE IF NOT EXISTS DOCTOR (
    DOCODE varchar(10) PRIMARY KEY,
    DOC_NAME varchar(100) NOT NULL,
    SALUT_ALIAS varchar(10),
    QUALIFICATION varchar(100),
    SPECIALITY varchar(100),
    DEPT_CODE varchar(10) REFERENCES DEPARTMENT
);

CREATE TABLE IF NOT EXISTS HOSPITAL_SETTINGS (
    HOSPITAL_NAME varchar(200) NOT NULL,
    ADDRESS varchar(300),
    PHONE varchar(50),
    EMAIL varchar(100),
    WEB_IMAGE_PATH varchar(300)
);

CREATE TABLE IF NOT EXISTS PATIENT (
    PT_NO varchar(20) PRIMARY KEY,
    PTC_TITLE varchar(10),
    PTC_PTNAME varchar(100) NOT NULL,
    PTC_SEX char(1),
    PTD_DOB date,
    PTC_EMAIL varchar(100),
    PTC_MOBILE varchar(20),
    PATIENTPHOTO varchar(200),
    PTC_LOADD1 varchar(100),
    PTC_LOADD2 varchar(100),
    PTC_LOADD3 varchar(100),
    PTC_LOADD4 varchar(100),
    PTD_DATE date NOT NULL DEFAULT current_date,
    PTC_LOPHONE varchar(20),
    OCCUPATION varchar(50),
    MARITAL_STATUS varchar(20),
    RELIGION varchar(50),
    PTC_NATIONALITY varchar(50),
    NEXT_OF_KIN varchar(100),
    KIN_RELATION varchar(50),
    SOURCE_OF_INFORMATION varchar(100)
);

-- Out-patient visits, with the advice written at each.
CREATE TABLE IF NOT EXISTS OPVISIT (
    OPN_KEY varchar(20) PRIMARY KEY,
    PT_NO varchar(20) NOT NULL REFERENCES PATIENT,
    DOCODE varchar(10) NOT NULL REFERENCES DOCTOR,
    VISIT_DATE timestamp NOT NULL,
    OTHER_ADVICE text
);

-- The medicines prescribed at a visit.
CREATE TABLE IF NOT EXISTS OPPRESCRIPTION (
    OPN_KEY varchar(20) NOT NULL REFERENCES OPVISIT,
    SLNO integer NOT NULL,
    ITEM_CODE varchar(20),
    EXT_MED_CODE varchar(20),
    EXTERNAL_MEDICINE char(1) DEFAULT 'N',
    GENERIC_NAME varchar(100) NOT NULL DEFAULT '',
    MEDICINE_NAME varchar(100) NOT NULL,
    UOM varchar(20),
    DOSAGE numeric,
    FREQUENCY varchar(30),
    ROUTE varchar(30),
    PERIOD integer,
    PERIOD_TYPE varchar(10),
    REMARKS varchar(200),
    MULTIPLE_FREQ boolean NOT NULL DEFAULT false,
    PRIMARY KEY (OPN_KEY, SLNO)
);
-- The external-medicine flag may be null.
ALTER TABLE OPPRESCRIPTION ALTER COLUMN EXTERNAL_MEDICINE DROP NOT NULL;

-- The frequency lines of a medicine prescribed with several (MULTIPLE_FREQ).
CREATE TABLE IF NOT EXISTS OPMULTIDOSAGE (
    OPN_KEY varchar(20) NOT NULL REFERENCES OPVISIT,
    SLNO integer NOT NULL,
    ITEM_CODE varchar(20),
    EXT_MED_CODE varchar(20),
    DOSE numeric,
    ROUTE varchar(30),
    FREQUENCY varchar(30) NOT NULL,
    PERIOD integer,
    PERIOD_TYPE varchar(10) NOT NULL,
    PRIMARY KEY (OPN_KEY, SLNO)
);

-- Advice entered for a patient; ADV_TYPE 'T' is a tele advice.
CREATE TABLE IF NOT EXISTS OPMEDICINE_ENTRY (
    ENTRY_ID serial PRIMARY KEY,
    PT_NO varchar(20) NOT NULL REFERENCES PATIENT,
    DOCODE varchar(10) NOT NULL REFERENCES DOCTOR,
    USER_CODE varchar(20),
    HO_CODE varchar(10),
    ADV_TYPE char(1) NOT NULL,
    MED_DESC text NOT NULL,
    PRES_DATE timestamp,
    CALL_DATE timestamp,
    ENT_DATE timestamp NOT NULL
);
