CREATE TABLE Code (cCode nvarchar(40) NOT NULL PRIMARY KEY, cCode_Name nvarchar(100), bEnd bit NOT NULL);
CREATE TABLE Department (cDepCode nvarchar(40) NOT NULL PRIMARY KEY, cDepName nvarchar(100), bDepEnd bit NOT NULL);
CREATE TABLE CustomerClass (cCCCode nvarchar(40) NOT NULL PRIMARY KEY, cCCName nvarchar(100), bCCEnd bit NOT NULL);
CREATE TABLE VendorClass (cVCCode nvarchar(40) NOT NULL PRIMARY KEY, cVCName nvarchar(100), bVCEnd bit NOT NULL);
CREATE TABLE InventoryClass (cInvCCode nvarchar(40) NOT NULL PRIMARY KEY, cInvCName nvarchar(100), bInvCEnd bit NOT NULL);
CREATE TABLE SettleStyle (cSSCode nvarchar(40) NOT NULL PRIMARY KEY, cSSName nvarchar(100), bSSEnd bit NOT NULL);
