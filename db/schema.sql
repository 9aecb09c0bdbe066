-- The tables of the Import Purchase screen on MariaDB. Vouchers: glmast (header), ictran (item
-- lines, trantype 'ITEMS'), ictranaccts (extra-cost lines, trantype 'ACCOUNTS') and their ledger
-- lines in gltran. Date-times that the screen writes as formatted text are text columns.

CREATE TABLE adbranches (
  brancode INT NOT NULL PRIMARY KEY,
  brandesc VARCHAR(100)
);

CREATE TABLE adsetup (
  postdate VARCHAR(10),          -- last posted date, yyyy-MM-dd
  stckacct VARCHAR(20)           -- stock account of the ledger link
);

CREATE TABLE glaccts (
  brancode INT NOT NULL,
  acctcode VARCHAR(20) NOT NULL,
  acctdesc VARCHAR(100),
  vatno VARCHAR(50),
  strno VARCHAR(50),
  iscancel INT DEFAULT 0,
  PRIMARY KEY (brancode, acctcode)
);

CREATE TABLE icloca (
  brancode INT NOT NULL,
  locacode INT NOT NULL,
  locadesc VARCHAR(100),
  iscancel INT DEFAULT 0,
  inactive INT DEFAULT 0,
  PRIMARY KEY (brancode, locacode)
);

CREATE TABLE icitembrands (
  brandcode VARCHAR(20) NOT NULL PRIMARY KEY,
  branddesc VARCHAR(100)
);

CREATE TABLE icunits (
  unitcode VARCHAR(10) NOT NULL PRIMARY KEY,
  unitdesc VARCHAR(50)
);

CREATE TABLE icitems (
  itemcode VARCHAR(30) NOT NULL PRIMARY KEY,
  refitemcode VARCHAR(30),
  itemdesc VARCHAR(200),
  pkngunit VARCHAR(10),
  packsize DECIMAL(18,4),        -- pieces in a box
  wtpunit DECIMAL(18,4),         -- quantity (for SQM, square metres) in a box
  brandcode VARCHAR(20),
  iscancel INT DEFAULT 0,
  inactive INT DEFAULT 0
);

CREATE TABLE glmast (
  brancode INT NOT NULL,
  vochtype VARCHAR(10) NOT NULL,
  vochno VARCHAR(20) NOT NULL,
  vochdate DATE,
  corrcode VARCHAR(20),
  corrdesc VARCHAR(100),
  prtyname VARCHAR(100),
  address VARCHAR(200),
  telno VARCHAR(50),
  vatno VARCHAR(50),
  spercode VARCHAR(20),
  doccurrency VARCHAR(10),
  exrate DECIMAL(18,6),
  pono VARCHAR(50),
  lcno VARCHAR(50),
  refno VARCHAR(50),
  refdate DATE,
  remarks VARCHAR(200),
  footer1 VARCHAR(200),
  footer2 VARCHAR(200),
  iscancel INT NOT NULL DEFAULT 0,
  cancuser VARCHAR(20),
  cancdttm VARCHAR(20),
  entruser VARCHAR(20),
  entrdttm VARCHAR(20),
  updtuser VARCHAR(20),
  updtdttm VARCHAR(20),
  PRIMARY KEY (brancode, vochtype, vochno)
);

-- A save marks the voucher's lines cancelled, writes them again and then deletes the cancelled
-- ones, so for a moment two lines share a tranno: the lines have no unique key.
CREATE TABLE ictran (
  brancode INT NOT NULL,
  vochtype VARCHAR(10) NOT NULL,
  vochno VARCHAR(20) NOT NULL,
  tranno INT NOT NULL,
  vochdate DATE,
  locacode INT,
  itemcode VARCHAR(30),
  itemdesc VARCHAR(200),
  pkngunit VARCHAR(10),
  acctcode VARCHAR(20),
  qty DECIMAL(18,4), qtyc DECIMAL(18,4), qtyp DECIMAL(18,4), freeqty DECIMAL(18,4),
  rate DECIMAL(18,4), curramnt DECIMAL(18,4), exrate DECIMAL(18,6), amount DECIMAL(18,4),
  discpct DECIMAL(18,4), discamnt DECIMAL(18,4), staxpct DECIMAL(18,4), staxamnt DECIMAL(18,4),
  othramnt DECIMAL(18,4), netamnt DECIMAL(18,4), amtbcomm2 DECIMAL(18,4),
  invdiscp DECIMAL(18,4), invdisca DECIMAL(18,4),
  commpct DECIMAL(18,4), commamnt DECIMAL(18,4), commamnt2 DECIMAL(18,4),
  stcktran INT, calccost INT, costqty DECIMAL(18,4), costrate DECIMAL(18,4), costamnt DECIMAL(18,4),
  drcrtype CHAR(1), drcrsign INT,
  drqty DECIMAL(18,4), dramount DECIMAL(18,4), crqty DECIMAL(18,4), cramount DECIMAL(18,4),
  trantype VARCHAR(10),
  iscancel INT NOT NULL DEFAULT 0,
  KEY (brancode, vochtype, vochno)
);

CREATE TABLE ictranaccts (
  brancode INT NOT NULL,
  vochtype VARCHAR(10) NOT NULL,
  vochno VARCHAR(20) NOT NULL,
  tranno INT NOT NULL,
  vochdate DATE,
  acctcode VARCHAR(20),
  acctdesc VARCHAR(100),
  amount DECIMAL(18,4),
  qty DECIMAL(18,4), rate DECIMAL(18,4), curramnt DECIMAL(18,4), exrate DECIMAL(18,6),
  discpct DECIMAL(18,4), discamnt DECIMAL(18,4), staxpct DECIMAL(18,4), staxamnt DECIMAL(18,4),
  netamnt DECIMAL(18,4), commpct DECIMAL(18,4), commamnt DECIMAL(18,4),
  calccost INT, costqty DECIMAL(18,4), costrate DECIMAL(18,4), costamnt DECIMAL(18,4),
  drcrtype CHAR(1), drcrsign INT,
  drqty DECIMAL(18,4), dramount DECIMAL(18,4), crqty DECIMAL(18,4), cramount DECIMAL(18,4),
  trantype VARCHAR(10),
  iscancel INT NOT NULL DEFAULT 0,
  KEY (brancode, vochtype, vochno)
);

CREATE TABLE gltran (
  brancode INT NOT NULL,
  vochtype VARCHAR(10) NOT NULL,
  vochno VARCHAR(20) NOT NULL,
  tranno INT NOT NULL,
  vochdate DATE,
  acctcode VARCHAR(20),
  dramount DECIMAL(18,4) NOT NULL DEFAULT 0,
  cramount DECIMAL(18,4) NOT NULL DEFAULT 0,
  KEY (brancode, vochtype, vochno)
);

-- The first branch, the company setup with no posted period, and the units the screen converts.
INSERT INTO adbranches (brancode, brandesc) VALUES (1, 'Head Office');
INSERT INTO adsetup (postdate, stckacct) VALUES ('', '1301');
INSERT INTO icunits (unitcode, unitdesc) VALUES ('SQM', 'SQM'), ('PCS', 'PCS'), ('SET', 'SET'), ('BOX', 'BOX');
