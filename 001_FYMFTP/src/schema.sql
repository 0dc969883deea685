-- The tables that fymfftp's statements use. Its INSERTs are positional, so the column order
-- here is the order of their VALUES lists, and its table names are parameters: these are the
-- names the example and tests pass. Dates are 'd-m-yyyy' strings. The first value of every
-- INSERT is '' for the AUTO_INCREMENT id, which needs a sql_mode without STRICT_TRANS_TABLES.
SET GLOBAL sql_mode = 'NO_ENGINE_SUBSTITUTION';
SET SESSION sql_mode = 'NO_ENGINE_SUBSTITUTION';

-- Posted train files: mysqlTrainFileUpload; read by getfilesfrommysql.
CREATE TABLE IF NOT EXISTS trainfiles (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  yard INT NOT NULL DEFAULT 0,
  tname VARCHAR(64) NOT NULL DEFAULT '',
  postto VARCHAR(64) NOT NULL DEFAULT '',
  postby VARCHAR(64) NOT NULL DEFAULT '',
  fname VARCHAR(128) NOT NULL DEFAULT '',
  postdate VARCHAR(32) NOT NULL DEFAULT '',
  status INT NOT NULL DEFAULT 0
);

-- Posted train files with their TSAR fields: mysqlTrainFileUploadX.
CREATE TABLE IF NOT EXISTS trainfilesx (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  yard INT NOT NULL DEFAULT 0,
  tname VARCHAR(64) NOT NULL DEFAULT '',
  tsar VARCHAR(64) NOT NULL DEFAULT '',
  tcreate VARCHAR(64) NOT NULL DEFAULT '',
  tplayer VARCHAR(64) NOT NULL DEFAULT '',
  postto VARCHAR(64) NOT NULL DEFAULT '',
  postby VARCHAR(64) NOT NULL DEFAULT '',
  fname VARCHAR(128) NOT NULL DEFAULT '',
  postdate VARCHAR(32) NOT NULL DEFAULT '',
  status INT NOT NULL DEFAULT 0
);

-- Download history: mysqlTrainFileDownload and mysqlTrainTerminate write today's date before
-- the posting date.
CREATE TABLE IF NOT EXISTS trainhistory (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  yard INT NOT NULL DEFAULT 0,
  tname VARCHAR(64) NOT NULL DEFAULT '',
  downby VARCHAR(64) NOT NULL DEFAULT '',
  postto VARCHAR(64) NOT NULL DEFAULT '',
  postby VARCHAR(64) NOT NULL DEFAULT '',
  fname VARCHAR(128) NOT NULL DEFAULT '',
  dodate VARCHAR(32) NOT NULL DEFAULT '',
  postdate VARCHAR(32) NOT NULL DEFAULT '',
  status INT NOT NULL DEFAULT 0
);

-- Download history with TSAR fields: mysqlTrainFileDownloadX and mysqlTrainTerminateX.
CREATE TABLE IF NOT EXISTS trainhistoryx (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  yard INT NOT NULL DEFAULT 0,
  tname VARCHAR(64) NOT NULL DEFAULT '',
  tsar VARCHAR(64) NOT NULL DEFAULT '',
  tcreate VARCHAR(64) NOT NULL DEFAULT '',
  tplayer VARCHAR(64) NOT NULL DEFAULT '',
  downby VARCHAR(64) NOT NULL DEFAULT '',
  postto VARCHAR(64) NOT NULL DEFAULT '',
  postby VARCHAR(64) NOT NULL DEFAULT '',
  fname VARCHAR(128) NOT NULL DEFAULT '',
  dodate VARCHAR(32) NOT NULL DEFAULT '',
  postdate VARCHAR(32) NOT NULL DEFAULT '',
  status INT NOT NULL DEFAULT 0
);

-- One row a file, posted and downloaded: mysqlTrainFileInsert.
CREATE TABLE IF NOT EXISTS trainlog (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  yard INT NOT NULL DEFAULT 0,
  tname VARCHAR(64) NOT NULL DEFAULT '',
  downby VARCHAR(64) NOT NULL DEFAULT '',
  postto VARCHAR(64) NOT NULL DEFAULT '',
  postby VARCHAR(64) NOT NULL DEFAULT '',
  fname VARCHAR(128) NOT NULL DEFAULT '',
  postdate VARCHAR(32) NOT NULL DEFAULT '',
  dodate VARCHAR(32) NOT NULL DEFAULT '',
  status INT NOT NULL DEFAULT 0
);

-- Player log-ons: playerlogon.
CREATE TABLE IF NOT EXISTS playerlogons (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  pname VARCHAR(64) NOT NULL DEFAULT '',
  tnumber INT NOT NULL DEFAULT 0,
  pnumber INT NOT NULL DEFAULT 0,
  ldate VARCHAR(32) NOT NULL DEFAULT '',
  odate VARCHAR(32) NOT NULL DEFAULT ''
);

-- Player command-line switches and version: playerCLA.
CREATE TABLE IF NOT EXISTS playerclas (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  player VARCHAR(64) NOT NULL DEFAULT '',
  ldate VARCHAR(32) NOT NULL DEFAULT '',
  version VARCHAR(32) NOT NULL DEFAULT '',
  clas VARCHAR(255) NOT NULL DEFAULT '',
  i1 INT NOT NULL DEFAULT 0,
  i2 INT NOT NULL DEFAULT 0,
  i3 INT NOT NULL DEFAULT 0,
  i4 INT NOT NULL DEFAULT 0
);

-- A player's status (1 = the option is on): mysqlcheckoption.
CREATE TABLE IF NOT EXISTS playeroptions (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  player VARCHAR(64) NOT NULL DEFAULT '',
  status INT NOT NULL DEFAULT 0
);
