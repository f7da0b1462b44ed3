-- The clinical system's tables that the overnight report reads, for the SQLite database of the
-- OLE DB stand-in. Dates are kept as text in SQLite's own form, 'YYYY-MM-DD HH:MM:SS'. RefToDr
-- compares as SQL Server compares a padded char column, trailing spaces aside.
CREATE TABLE DOCTOR (DoctorID INTEGER, DoctorCode TEXT, RefRequired TEXT);
CREATE TABLE APPT (Descrip TEXT, [When] DATETIME, DTS DATETIME, [User] TEXT, PatientID INTEGER, PractitionerID INTEGER, UR_No TEXT, flag INTEGER);
CREATE TABLE REF_HIST (RefID INTEGER, PatientNo INTEGER, RefDrID TEXT, Name TEXT, ProvNo TEXT, Address TEXT, RefDate DATETIME, Period INTEGER, NonStdText TEXT, RefToDate DATETIME, RefToDr TEXT COLLATE RTRIM, LockID INTEGER, Deleted INTEGER, DTS DATETIME, UserID INTEGER, RefType INTEGER, DVA_REPORT_ISSUED INTEGER, ROW_VERSION INTEGER);
