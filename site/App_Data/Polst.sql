-- Schema and lookup data of the registry; the application runs this file on an empty database.
CREATE TABLE Users (UserID INTEGER PRIMARY KEY, Username TEXT NOT NULL UNIQUE, FirstName TEXT, LastName TEXT);
INSERT INTO Users VALUES (1, 'clerk', 'Casey', 'Clerk'), (2, 'viewer', 'Val', 'Viewer');

CREATE TABLE States (Id TEXT PRIMARY KEY, Name TEXT NOT NULL);
INSERT INTO States VALUES ('AL','Alabama'),('AK','Alaska'),('AZ','Arizona'),('AR','Arkansas'),('CA','California'),
('CO','Colorado'),('CT','Connecticut'),('DE','Delaware'),('DC','District of Columbia'),('FL','Florida'),('GA','Georgia'),
('HI','Hawaii'),('ID','Idaho'),('IL','Illinois'),('IN','Indiana'),('IA','Iowa'),('KS','Kansas'),('KY','Kentucky'),
('LA','Louisiana'),('ME','Maine'),('MD','Maryland'),('MA','Massachusetts'),('MI','Michigan'),('MN','Minnesota'),
('MS','Mississippi'),('MO','Missouri'),('MT','Montana'),('NE','Nebraska'),('NV','Nevada'),('NH','New Hampshire'),
('NJ','New Jersey'),('NM','New Mexico'),('NY','New York'),('NC','North Carolina'),('ND','North Dakota'),('OH','Ohio'),
('OK','Oklahoma'),('OR','Oregon'),('PA','Pennsylvania'),('RI','Rhode Island'),('SC','South Carolina'),('SD','South Dakota'),
('TN','Tennessee'),('TX','Texas'),('UT','Utah'),('VT','Vermont'),('VA','Virginia'),('WA','Washington'),('WV','West Virginia'),
('WI','Wisconsin'),('WY','Wyoming');

CREATE TABLE Participants (ParticipantID INTEGER PRIMARY KEY AUTOINCREMENT, RegistryId TEXT UNIQUE, FirstName TEXT, LastName TEXT,
  MiddleName TEXT, BirthDay INTEGER, BirthMonth INTEGER, BirthYear INTEGER, StateId TEXT, ParticipantStatusId INTEGER,
  CreatedBy INTEGER REFERENCES Users, CreatedDate DATETIME, ArchivedReasonID INTEGER, ArchivedNote TEXT,
  ArchivedBy INTEGER REFERENCES Users, ArchivedDate DATETIME);

CREATE TABLE ParticipantArchiveReasons (pArchivedReasonID INTEGER PRIMARY KEY, pArchivedReason TEXT NOT NULL, NotesRequired BOOLEAN NOT NULL);
INSERT INTO ParticipantArchiveReasons VALUES (1, 'Deceased', 0), (2, 'Duplicate Registrant', 0), (3, 'Requested by Registrant', 1), (4, 'Other', 1);

-- The first CPR choice with the first medical intervention is the pair the form forbids.
CREATE TABLE CPR (cprid INTEGER PRIMARY KEY, cpr TEXT NOT NULL);
INSERT INTO CPR VALUES (1, 'Attempt Resuscitation/CPR'), (2, 'Do Not Attempt Resuscitation/DNR');

CREATE TABLE MedInterventions (medinterventionid INTEGER PRIMARY KEY, medintervention TEXT NOT NULL);
INSERT INTO MedInterventions VALUES (1, 'Comfort Measures Only'), (2, 'Limited Additional Interventions'), (3, 'Full Treatment');

CREATE TABLE Antibiotics (antibioticid INTEGER PRIMARY KEY, antibiotic TEXT NOT NULL);
INSERT INTO Antibiotics VALUES (1, 'No antibiotics'), (2, 'Determine use or limitation of antibiotics when infection occurs'),
  (3, 'Use antibiotics if life can be prolonged');

CREATE TABLE AANutrition (aanutritionid INTEGER PRIMARY KEY, aanutrition TEXT NOT NULL);
INSERT INTO AANutrition VALUES (1, 'No artificial nutrition by tube'), (2, 'Defined trial period of artificial nutrition by tube'),
  (3, 'Long-term artificial nutrition by tube');

CREATE TABLE PCPIsSigner (pcpissignerid INTEGER PRIMARY KEY, pcpissigner TEXT NOT NULL, Active INTEGER NOT NULL);
INSERT INTO PCPIsSigner VALUES (1, 'Yes', 1), (2, 'No', 1), (3, 'Unknown', 1);

CREATE TABLE Certs (certid INTEGER PRIMARY KEY, cert TEXT NOT NULL, Active INTEGER NOT NULL);
INSERT INTO Certs VALUES (1, 'MD', 1), (2, 'DO', 1), (3, 'NP', 1), (4, 'PA', 1);

-- Id 6 takes a free-text description.
CREATE TABLE SignatureRelationships (Id INTEGER PRIMARY KEY, Name TEXT NOT NULL);
INSERT INTO SignatureRelationships VALUES (1, 'Patient'), (2, 'Health Care Representative'), (3, 'Parent of Minor'),
  (4, 'Court-Appointed Guardian'), (5, 'Surrogate'), (6, 'Other');

CREATE TABLE HCPTitles (Id INTEGER PRIMARY KEY, Name TEXT NOT NULL, Active INTEGER NOT NULL);
INSERT INTO HCPTitles VALUES (1, 'Physician', 1), (2, 'Nurse Practitioner', 1), (3, 'Registered Nurse', 1), (4, 'Social Worker', 1);

CREATE TABLE FormStatuses (Id INTEGER PRIMARY KEY, Name TEXT NOT NULL);
INSERT INTO FormStatuses VALUES (1, 'Unmatched'), (2, 'Active'), (3, 'Not Active'), (4, 'Archived');

-- Scanned forms are put in by the upload window of the larger program.
CREATE TABLE ScannedForms (ScannedFormId INTEGER PRIMARY KEY AUTOINCREMENT, FileName TEXT NOT NULL);

CREATE TABLE PCPs (Id INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT NOT NULL, Active INTEGER NOT NULL);
INSERT INTO PCPs (Name, Active) VALUES ('Adams, Alice MD', 1), ('Baker, Brian DO', 1), ('Carter, Carol NP', 1);

CREATE TABLE ProposedSenders (Id INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT NOT NULL, Address1 TEXT, Address2 TEXT, City TEXT,
  StateID TEXT, Zip TEXT, Phone TEXT, Ext TEXT, Fax TEXT, Active INTEGER NOT NULL);
INSERT INTO ProposedSenders (Name, Address1, Address2, City, StateID, Zip, Phone, Ext, Fax, Active) VALUES
  ('Providence Clinic', '100 Main St', 'Suite 2', 'Portland', 'OR', '97201', '503-555-0100', '12', '503-555-0101', 1),
  ('Salem Family Practice', '200 State St', '', 'Salem', 'OR', '97301', '503-555-0200', '', '503-555-0201', 1),
  ('Eugene Hospice', '300 Pearl St', '', 'Eugene', 'OR', '97401', '541-555-0300', '', '541-555-0301', 1);

CREATE TABLE SigningPhys (SigningPhysID INTEGER PRIMARY KEY AUTOINCREMENT, Signing_Phys TEXT NOT NULL, Active INTEGER NOT NULL,
  Signing_Phys_CertID INTEGER REFERENCES Certs, Verified BOOLEAN NOT NULL, Signing_Phys_Licenses TEXT, Signing_Phys_LicenseExpireDate DATETIME);
INSERT INTO SigningPhys (Signing_Phys, Active, Signing_Phys_CertID, Verified, Signing_Phys_Licenses, Signing_Phys_LicenseExpireDate) VALUES
  ('Davis, Dana', 1, 1, 1, 'MD12345', '2030-12-31 00:00:00'),
  ('Evans, Eric', 1, 3, 0, 'NP555', NULL),
  ('Dalton, Drew', 1, 2, 1, 'DO777', '2029-06-30 00:00:00');

CREATE TABLE PolstForms (PolstFormId INTEGER PRIMARY KEY AUTOINCREMENT, ParticipantId INTEGER NOT NULL REFERENCES Participants,
  FormStatus INTEGER NOT NULL REFERENCES FormStatuses, RegistryFormVersionId INTEGER, ScannedFormId INTEGER REFERENCES ScannedForms,
  CPRId INTEGER, MedinterventionId INTEGER, MedInterventionAdditionOrders TEXT, AntibioticId INTEGER, AntibioticAdditionOrders TEXT,
  AANId INTEGER, AANAdditionOrders TEXT, AdditionalInformation TEXT, ROOtherNote TEXT, PCPFullName TEXT,
  SigningPhysName TEXT, SigningPhysCertId INTEGER, SigningPhysDate DATETIME, SigningPhysVerified BOOLEAN,
  SigningPhysLicenses TEXT, SigningPhysLicenseExpireDate DATETIME, BackPageMissing BOOLEAN, FilledOutByHCP BOOLEAN,
  HCPFillerTitleId INTEGER, PCPIsSignerId INTEGER, FormIsSigned BOOLEAN, SignerRelationId INTEGER, SignerRelationDesc TEXT,
  DateReceived DATETIME, NoSenderRequired BOOLEAN, NoSignerInfo BOOLEAN, SenderName TEXT, SenderAddress1 TEXT,
  SenderAddress2 TEXT, SenderCity TEXT, SenderStateID TEXT, SenderZip TEXT, SenderPhone TEXT, SenderExt TEXT, SenderFax TEXT,
  CreatedBy INTEGER REFERENCES Users, CreatedDate DATETIME, ModifiedBy INTEGER REFERENCES Users, ModifiedDate DATETIME,
  ModifiedNote TEXT, ArchivedByName TEXT, ArchivedDate DATETIME, ArchivedReason TEXT, ArchivedReasonNote TEXT,
  ValidFormWhenArchived BOOLEAN);

CREATE TABLE PolstFormROI (PolstFormId INTEGER NOT NULL REFERENCES PolstForms, ROIId INTEGER NOT NULL);

CREATE TABLE PolstFormUpdates (Id INTEGER PRIMARY KEY AUTOINCREMENT, PFormID INTEGER NOT NULL REFERENCES PolstForms,
  UpdatedBy INTEGER REFERENCES Users, UpdatedByName TEXT, UpdateDate DATETIME, UpdateNotes TEXT, RFormStatusChangedTo INTEGER);
