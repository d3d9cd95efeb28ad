-- eLog database schema (SQL Server CE types); a new logbook's rows. tblRoute is made by UpgradeBE.
CREATE TABLE tblAdmin (strOwner nvarchar(50), strProfile nvarchar(50), intSumDays int, blnHrsMin bit,
  blnRegistered bit, lngUnique int, lngCode int);

CREATE TABLE tblAircraft (strReg nvarchar(20) PRIMARY KEY, strMake nvarchar(50), strType nvarchar(50),
  strClass nvarchar(20), strEngine nvarchar(20), blnMulti bit, blnRetract bit, blnTailwheel bit, blnArchive bit);

CREATE TABLE tblCommanders (strName nvarchar(50) PRIMARY KEY, strPhone nvarchar(30), strNotes nvarchar(255),
  blnArchive bit);

CREATE TABLE tblCoPilots (strName nvarchar(50) PRIMARY KEY, strPhone nvarchar(30), strNotes nvarchar(255),
  blnArchive bit);

CREATE TABLE tblBIF (intReg int PRIMARY KEY, datDate datetime, strType nvarchar(50), strClass nvarchar(20),
  blnMulti bit, strEngine nvarchar(20), blnRetract bit, blnTailwheel bit,
  BI_P1_day_SE float, BI_Dual_day_SE float, BI_P1_night_SE float, BI_Dual_night_SE float,
  BI_P1_day_ME float, BI_P2_day_ME float, BI_P3_day_ME float, BI_Dual_day_ME float,
  BI_P1_night_ME float, BI_P2_night_ME float, BI_P3_night_ME float, BI_Dual_night_ME float,
  BI_Simulator float, BI_IFR float, BI_Instructor float);

CREATE TABLE tblLogtxt (ID int PRIMARY KEY, datDate datetime, strRegn nvarchar(20), strCapacity nvarchar(10),
  strCommander nvarchar(50), strCoPilot nvarchar(50), strRte nvarchar(100), FltTime float,
  P1_day_SE float, Dual_day_SE float, P1_night_SE float, Dual_night_SE float,
  P1_day_ME float, P2_day_ME float, P3_day_ME float, Dual_day_ME float,
  P1_night_ME float, P2_night_ME float, P3_night_ME float, Dual_night_ME float,
  Simulator float, IFR float, Instructor float, InstApps int, DayLdg int, NightLdg int,
  NavAids nvarchar(100), Place nvarchar(100), Remarks ntext, blnPending bit,
  CONSTRAINT FK_tblLogtxt_tblAircraft FOREIGN KEY (strRegn) REFERENCES tblAircraft(strReg) ON UPDATE CASCADE,
  CONSTRAINT FK_tblLogtxt_tblCommander FOREIGN KEY (strCommander) REFERENCES tblCommanders(strName) ON UPDATE CASCADE,
  CONSTRAINT FK_tblLogtxt_tblCoPilot FOREIGN KEY (strCoPilot) REFERENCES tblCoPilots(strName) ON UPDATE CASCADE);

INSERT INTO tblAdmin VALUES ('<User undefined>', '', 30, 0, 0, 0, 0);
INSERT INTO tblCommanders (strName, blnArchive) VALUES ('Self', 0);
INSERT INTO tblCoPilots (strName, blnArchive) VALUES ('Self', 0);
