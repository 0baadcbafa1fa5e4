-- Schema of the EMR diagnosis page (~/EMR/ConsultDiagnosis.aspx) and its JSON service.
-- Load with: sqlite3 EMR.db < EMR.sql
-- Dates are ISO text: yyyy-MM-dd for days, yyyy-MM-dd HH:mm:ss for moments (local time).
-- Flags are 'Y'/'N'. Codes (patient, doctor, user, hospital, visit, admission) are text.

-- ICD master: one row per ICD code and version; DGCAT_CODE is the chapter letter.
CREATE TABLE ICD_MASTER (
    ICD_CODE     TEXT NOT NULL,
    ICD_VERSION  TEXT NOT NULL DEFAULT '10',
    ICD_DESC     TEXT NOT NULL,
    DGCAT_CODE   TEXT,
    PRIMARY KEY (ICD_CODE, ICD_VERSION)
);
CREATE INDEX IX_ICD_MASTER_DESC ON ICD_MASTER (ICD_DESC);

-- Patients. PTD_DOB when known; otherwise the age told at registration (PTN_*AGE on PTD_REGDATE).
-- INS_CODE is the patient's payer (insurance), whose ICD exclusion list applies to the patient.
CREATE TABLE PATIENT (
    PT_NO         TEXT PRIMARY KEY,
    PTN_NAME      TEXT NOT NULL,
    PTD_DOB       TEXT,
    PTN_YEARAGE   INTEGER,
    PTN_MONTHAGE  INTEGER,
    PTN_DAYAGE    INTEGER,
    PTD_REGDATE   TEXT,
    INS_CODE      TEXT
);

-- Per-doctor settings of the diagnosis page (no row: every flag 'N').
CREATE TABLE DOCTOR_SETTINGS (
    DO_CODE                      TEXT PRIMARY KEY,
    DSC_SHOWALLDIAGNOSIS         TEXT NOT NULL DEFAULT 'N' CHECK (DSC_SHOWALLDIAGNOSIS IN ('Y','N')),
    DSC_HIDEDIAGNOSISMSG         TEXT NOT NULL DEFAULT 'N' CHECK (DSC_HIDEDIAGNOSISMSG IN ('Y','N')),
    DSC_HIDEPRESCRIPTIONCOLUMNS  TEXT NOT NULL DEFAULT 'N' CHECK (DSC_HIDEPRESCRIPTIONCOLUMNS IN ('Y','N')),
    DSC_SHOWDIAGLEVELTYPE        TEXT NOT NULL DEFAULT 'N' CHECK (DSC_SHOWDIAGLEVELTYPE IN ('Y','N')),
    DSC_DIAGMANDATORY            TEXT NOT NULL DEFAULT 'N' CHECK (DSC_DIAGMANDATORY IN ('Y','N'))
);

-- The patient's problem list (coded diagnoses, all doctors). Level 1 principal / 2 secondary;
-- type 1 provisional / 2 final; status A active, R resolved, I inactive, C cancelled;
-- age types D days, M months, Y years; data from E (EMR) or W (medical records).
CREATE TABLE CONSULT_DIAGNOSIS (
    CD_SLNO                INTEGER PRIMARY KEY AUTOINCREMENT,
    PT_NO                  TEXT NOT NULL,
    DO_CODE                TEXT,
    ICD_CODE               TEXT NOT NULL,
    CDC_ICDVERSION         TEXT,
    CDN_LEVEL              INTEGER NOT NULL DEFAULT 2,
    CDN_TYPE               INTEGER NOT NULL DEFAULT 1,
    CDN_ATAGE              INTEGER,
    CDC_ATAGETYPE          TEXT,
    CDD_ONSETDATE          TEXT,
    CDN_RANK               INTEGER,
    CDC_STATUS             TEXT NOT NULL DEFAULT 'A',
    CDC_CURCONSULT         TEXT NOT NULL DEFAULT 'N',
    CDD_RESOLVEDDATE       TEXT,
    CDN_RESOLVEDATAGE      INTEGER,
    CDC_RESOLVEDATAGETYPE  TEXT,
    CDC_RESOLVEDDOCODE     TEXT,
    CDC_DATAFROM           TEXT,
    CDC_USCODE             TEXT,
    CDC_MHCODE             TEXT,
    CDD_CREATEDDATE        TEXT,
    CDD_MODIFIEDDATE       TEXT
);
CREATE INDEX IX_CONSULT_DIAGNOSIS_PT ON CONSULT_DIAGNOSIS (PT_NO, ICD_CODE);

-- The patient's other (free-text, uncoded) diagnoses, kept as rows for the tabular view.
CREATE TABLE OTHER_DIAGNOSIS (
    DO_SLNO                INTEGER PRIMARY KEY AUTOINCREMENT,
    PT_NO                  TEXT NOT NULL,
    DO_CODE                TEXT,
    DOC_DIAGNOSISNAME      TEXT NOT NULL,
    DON_LEVEL              INTEGER NOT NULL DEFAULT 2,
    DON_TYPE               INTEGER NOT NULL DEFAULT 1,
    DON_ATAGE              INTEGER,
    DOC_ATAGETYPE          TEXT,
    DOD_ONSETDATE          TEXT,
    DON_RANK               INTEGER,
    DOC_STATUS             TEXT NOT NULL DEFAULT 'A',
    DOC_CURCONSULT         TEXT NOT NULL DEFAULT 'N',
    DOD_RESOLVEDDATE       TEXT,
    DON_RESOLVEDATAGE      INTEGER,
    DOC_RESOLVEDATAGETYPE  TEXT,
    DOC_RESOLVEDDOCODE     TEXT,
    DOC_USCODE             TEXT,
    DOC_MHCODE             TEXT,
    DOD_CREATEDDATE        TEXT,
    DOD_MODIFIEDDATE       TEXT
);
CREATE INDEX IX_OTHER_DIAGNOSIS_PT ON OTHER_DIAGNOSIS (PT_NO);

-- Outpatient visits, one row per visit and doctor. VSC_STATUS: W waiting, D consulted,
-- C closed (billed; read-only unless RECONSULT = 'Y', a reconsultation reopened it).
-- VSC_RSLTREADY = 'Y' once the doctor has saved the visit's diagnosis.
CREATE TABLE OP_VISIT (
    VS_SLNO        TEXT NOT NULL,
    DO_CODE        TEXT NOT NULL,
    PT_NO          TEXT NOT NULL,
    VSD_VISITDATE  TEXT NOT NULL,
    VSC_STATUS     TEXT NOT NULL DEFAULT 'W' CHECK (VSC_STATUS IN ('W','D','C')),
    RECONSULT      TEXT NOT NULL DEFAULT 'N' CHECK (RECONSULT IN ('Y','N')),
    VSC_RSLTREADY  TEXT NOT NULL DEFAULT 'N' CHECK (VSC_RSLTREADY IN ('Y','N')),
    MH_CODE        TEXT,
    PRIMARY KEY (VS_SLNO, DO_CODE)
);

-- Outpatient consultation record of a visit and doctor: other-diagnosis text, age at visit.
CREATE TABLE OP_CONSULT (
    OPN_KEY             INTEGER PRIMARY KEY AUTOINCREMENT,
    VS_SLNO             TEXT NOT NULL,
    PT_NO               TEXT NOT NULL,
    DO_CODE             TEXT NOT NULL,
    OPD_VISITDATE       TEXT,
    OPC_OTHERDIAGNOSIS  TEXT,
    OPN_DAYAGE          INTEGER,
    OPN_MONTHAGE        INTEGER,
    OPN_YEARAGE         INTEGER,
    OPC_DATAFROM        TEXT,
    OPC_USCODE          TEXT,
    OPC_MHCODE          TEXT,
    OPD_CREATEDDATE     TEXT,
    OPD_MODIFIEDDATE    TEXT,
    UNIQUE (VS_SLNO, DO_CODE)
);
CREATE INDEX IX_OP_CONSULT_PT ON OP_CONSULT (PT_NO, DO_CODE);

-- Coded diagnoses of an outpatient visit for one doctor, with medical-records verification.
CREATE TABLE OP_DIAGNOSIS (
    OD_SLNO           INTEGER PRIMARY KEY AUTOINCREMENT,
    OPN_KEY           INTEGER NOT NULL,
    VS_SLNO           TEXT NOT NULL,
    PT_NO             TEXT NOT NULL,
    DO_CODE           TEXT NOT NULL,
    ICD_CODE          TEXT NOT NULL,
    ICD_VERSION       TEXT,
    ODN_LEVEL         INTEGER NOT NULL DEFAULT 2,
    ODN_TYPE          INTEGER NOT NULL DEFAULT 1,
    DGCAT_CODE        TEXT,
    ODC_VERIFY        TEXT NOT NULL DEFAULT 'N',
    ODC_VERIFYUSCODE  TEXT,
    ODD_VERIFYDATE    TEXT,
    ODC_DATAFROM      TEXT,
    ODC_USCODE        TEXT,
    ODC_MHCODE        TEXT,
    ODD_CREATEDDATE   TEXT,
    ODD_MODIFIEDDATE  TEXT
);
CREATE INDEX IX_OP_DIAGNOSIS_VISIT ON OP_DIAGNOSIS (VS_SLNO, DO_CODE);
CREATE INDEX IX_OP_DIAGNOSIS_PT ON OP_DIAGNOSIS (PT_NO, ICD_CODE);

-- Inpatient admissions; IPD_DISCHARGEDATE stays NULL until the patient is discharged.
CREATE TABLE IP_ADMISSION (
    IP_NO              TEXT PRIMARY KEY,
    PT_NO              TEXT NOT NULL,
    IPD_ADMITDATE      TEXT NOT NULL,
    IPD_DISCHARGEDATE  TEXT,
    DO_CODE            TEXT,
    MH_CODE            TEXT
);

-- Inpatient consultations of an admission (doctor, consult visit CV_SLNO, transfer TR_SLNO).
CREATE TABLE IP_CONSULT (
    OPN_KEY             INTEGER PRIMARY KEY AUTOINCREMENT,
    IP_NO               TEXT NOT NULL,
    PT_NO               TEXT NOT NULL,
    DO_CODE             TEXT NOT NULL,
    CV_SLNO             TEXT,
    TR_SLNO             TEXT,
    IPD_VISITDATE       TEXT,
    IPC_OTHERDIAGNOSIS  TEXT,
    IPC_USCODE          TEXT,
    IPD_CREATEDDATE     TEXT,
    IPD_MODIFIEDDATE    TEXT
);
CREATE INDEX IX_IP_CONSULT_IP ON IP_CONSULT (IP_NO, DO_CODE);

-- Coded diagnoses of one inpatient consultation.
CREATE TABLE IP_DIAGNOSIS (
    ID_SLNO          INTEGER PRIMARY KEY AUTOINCREMENT,
    OPN_KEY          INTEGER NOT NULL,
    IP_NO            TEXT NOT NULL,
    PT_NO            TEXT NOT NULL,
    DO_CODE          TEXT NOT NULL,
    ICD_CODE         TEXT NOT NULL,
    ICD_VERSION      TEXT,
    IDN_LEVEL        INTEGER NOT NULL DEFAULT 2,
    IDN_TYPE         INTEGER NOT NULL DEFAULT 1,
    DGCAT_CODE       TEXT,
    IDC_USCODE       TEXT,
    IDC_MHCODE       TEXT,
    IDD_CREATEDDATE  TEXT
);
CREATE INDEX IX_IP_DIAGNOSIS_KEY ON IP_DIAGNOSIS (OPN_KEY);

-- Discharge summary of an admission: other-diagnosis text, approval, and the user who holds it
-- open for editing (USER_OPEN, USER_OPENNAME since USER_OPENDATE; NULL when nobody does).
CREATE TABLE DISCHARGE_SUMMARY (
    DS_SLNO            INTEGER PRIMARY KEY AUTOINCREMENT,
    IP_NO              TEXT NOT NULL,
    PT_NO              TEXT NOT NULL,
    CV_SLNO            TEXT,
    TR_SLNO            TEXT,
    DO_CODE            TEXT,
    DSD_ADMITDATE      TEXT,
    DSD_DISCHARGEDATE  TEXT,
    DSC_DIAGNOSIS      TEXT,
    DSC_APPROVAL       TEXT NOT NULL DEFAULT 'N' CHECK (DSC_APPROVAL IN ('Y','N')),
    DSC_APPROVEDBY     TEXT,
    DSD_APPROVEDDATE   TEXT,
    DSN_DAYAGE         INTEGER,
    DSN_MONTHAGE       INTEGER,
    DSN_YEARAGE        INTEGER,
    DSC_DATAFROM       TEXT,
    DSC_USCODE         TEXT,
    DSD_CREATEDDATE    TEXT,
    DSD_MODIFIEDDATE   TEXT,
    USER_OPEN          TEXT,
    USER_OPENNAME      TEXT,
    USER_OPENDATE      TEXT
);
CREATE INDEX IX_DISCHARGE_SUMMARY_IP ON DISCHARGE_SUMMARY (IP_NO);

-- Coded diagnoses of a discharge summary, with medical-records verification.
CREATE TABLE DISCHARGE_DIAGNOSIS (
    DD_SLNO           INTEGER PRIMARY KEY AUTOINCREMENT,
    DS_SLNO           INTEGER NOT NULL,
    IP_NO             TEXT NOT NULL,
    PT_NO             TEXT NOT NULL,
    DO_CODE           TEXT,
    ICD_CODE          TEXT NOT NULL,
    ICD_VERSION       TEXT,
    DDN_LEVEL         INTEGER NOT NULL DEFAULT 2,
    DDN_TYPE          INTEGER NOT NULL DEFAULT 1,
    DGCAT_CODE        TEXT,
    DDC_VERIFY        TEXT NOT NULL DEFAULT 'N',
    DDC_VERIFYUSCODE  TEXT,
    DDD_VERIFYDATE    TEXT,
    DDC_DATAFROM      TEXT,
    DDC_USCODE        TEXT,
    DDD_CREATEDDATE   TEXT,
    DDD_MODIFIEDDATE  TEXT
);
CREATE INDEX IX_DISCHARGE_DIAGNOSIS_DS ON DISCHARGE_DIAGNOSIS (DS_SLNO);
CREATE INDEX IX_DISCHARGE_DIAGNOSIS_PT ON DISCHARGE_DIAGNOSIS (PT_NO, ICD_CODE);

-- A doctor's favourite ICD codes (also the doctor's template list of other diagnoses).
CREATE TABLE DOC_FAVOURITE_DIAGNOSIS (
    DO_CODE          TEXT NOT NULL,
    ICD_CODE         TEXT NOT NULL,
    DFD_CREATEDDATE  TEXT,
    PRIMARY KEY (DO_CODE, ICD_CODE)
);

-- ICD codes excluded (not covered) for one patient (PT_NO) or for every patient of a payer
-- (INS_CODE, matched against PATIENT.INS_CODE).
CREATE TABLE ICD_EXCLUSION (
    IE_SLNO      INTEGER PRIMARY KEY AUTOINCREMENT,
    ICD_CODE     TEXT NOT NULL,
    PT_NO        TEXT,
    INS_CODE     TEXT,
    IEC_REMARKS  TEXT,
    CHECK (PT_NO IS NOT NULL OR INS_CODE IS NOT NULL)
);
CREATE INDEX IX_ICD_EXCLUSION_ICD ON ICD_EXCLUSION (ICD_CODE);

-- Medical-records (MRD) rights of a user on a menu of a module, per hospital; 1 allowed, 0 not.
CREATE TABLE MRD_RIGHTS (
    MH_CODE      TEXT NOT NULL,
    US_CODE      TEXT NOT NULL,
    MODULE_CODE  TEXT NOT NULL,
    MENU_ID      TEXT NOT NULL,
    NADD         INTEGER NOT NULL DEFAULT 0,
    NEDIT        INTEGER NOT NULL DEFAULT 0,
    NDELETE      INTEGER NOT NULL DEFAULT 0,
    PRIMARY KEY (MH_CODE, US_CODE, MODULE_CODE, MENU_ID)
);

-- Menu entries granted to a user per hospital and module (CMENU_TYPE 'S' screen entries,
-- grouped under CMENU_GROUP, e.g. 'MM'); CMENU_UNIQUEID 'MRDVF' is the MRD verify right.
CREATE TABLE USER_MENU (
    MH_CODE         TEXT NOT NULL,
    US_CODE         TEXT NOT NULL,
    CMODULE         TEXT NOT NULL,
    CMENU_TYPE      TEXT NOT NULL,
    CMENU_GROUP     TEXT NOT NULL,
    CMENU_UNIQUEID  TEXT NOT NULL,
    CMENU_NAME      TEXT,
    CMENU_ORDER     INTEGER,
    PRIMARY KEY (MH_CODE, US_CODE, CMODULE, CMENU_UNIQUEID)
);

-- Common ICD-10 (WHO) codes.
INSERT INTO ICD_MASTER (ICD_CODE, ICD_VERSION, ICD_DESC, DGCAT_CODE) VALUES
('A09',   '10', 'Other gastroenteritis and colitis of infectious and unspecified origin', 'A'),
('B34.9', '10', 'Viral infection, unspecified', 'B'),
('D50.9', '10', 'Iron deficiency anaemia, unspecified', 'D'),
('E03.9', '10', 'Hypothyroidism, unspecified', 'E'),
('E10.9', '10', 'Insulin-dependent diabetes mellitus without complications', 'E'),
('E11.9', '10', 'Non-insulin-dependent diabetes mellitus without complications', 'E'),
('E66.9', '10', 'Obesity, unspecified', 'E'),
('E78.5', '10', 'Hyperlipidaemia, unspecified', 'E'),
('F32.9', '10', 'Depressive episode, unspecified', 'F'),
('F41.1', '10', 'Generalized anxiety disorder', 'F'),
('G43.9', '10', 'Migraine, unspecified', 'G'),
('G47.0', '10', 'Disorders of initiating and maintaining sleep [insomnias]', 'G'),
('H10.9', '10', 'Conjunctivitis, unspecified', 'H'),
('H66.9', '10', 'Otitis media, unspecified', 'H'),
('I10',   '10', 'Essential (primary) hypertension', 'I'),
('I20.9', '10', 'Angina pectoris, unspecified', 'I'),
('I21.9', '10', 'Acute myocardial infarction, unspecified', 'I'),
('I25.1', '10', 'Atherosclerotic heart disease', 'I'),
('I48.9', '10', 'Atrial fibrillation and atrial flutter, unspecified', 'I'),
('I50.9', '10', 'Heart failure, unspecified', 'I'),
('I63.9', '10', 'Cerebral infarction, unspecified', 'I'),
('J00',   '10', 'Acute nasopharyngitis [common cold]', 'J'),
('J02.9', '10', 'Acute pharyngitis, unspecified', 'J'),
('J03.9', '10', 'Acute tonsillitis, unspecified', 'J'),
('J06.9', '10', 'Acute upper respiratory infection, unspecified', 'J'),
('J18.9', '10', 'Pneumonia, unspecified', 'J'),
('J20.9', '10', 'Acute bronchitis, unspecified', 'J'),
('J44.9', '10', 'Chronic obstructive pulmonary disease, unspecified', 'J'),
('J45.9', '10', 'Asthma, unspecified', 'J'),
('K21.9', '10', 'Gastro-oesophageal reflux disease without oesophagitis', 'K'),
('K29.7', '10', 'Gastritis, unspecified', 'K'),
('K37',   '10', 'Unspecified appendicitis', 'K'),
('K59.0', '10', 'Constipation', 'K'),
('K80.2', '10', 'Calculus of gallbladder without cholecystitis', 'K'),
('L20.9', '10', 'Atopic dermatitis, unspecified', 'L'),
('M17.9', '10', 'Gonarthrosis, unspecified', 'M'),
('M54.5', '10', 'Low back pain', 'M'),
('M79.1', '10', 'Myalgia', 'M'),
('N18.9', '10', 'Chronic kidney disease, unspecified', 'N'),
('N20.0', '10', 'Calculus of kidney', 'N'),
('N39.0', '10', 'Urinary tract infection, site not specified', 'N'),
('R05',   '10', 'Cough', 'R'),
('R07.4', '10', 'Chest pain, unspecified', 'R'),
('R10.4', '10', 'Other and unspecified abdominal pain', 'R'),
('R50.9', '10', 'Fever, unspecified', 'R'),
('R51',   '10', 'Headache', 'R'),
('S52.5', '10', 'Fracture of lower end of radius', 'S'),
('T78.4', '10', 'Allergy, unspecified', 'T'),
('U07.1', '10', 'COVID-19, virus identified', 'U'),
('Z00.0', '10', 'General medical examination', 'Z');
