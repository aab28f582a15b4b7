-- NordaVik MySQL schema: the databases, tables and columns that the program's own SQL reads and writes.
-- Needs lower_case_table_names=1 on the server (the code writes both TBL_ROOM_TYPE_LIST and tbl_room_type_list).
-- Loading it again drops and recreates every table.

CREATE DATABASE IF NOT EXISTS pelretia_rcu_db CHARACTER SET utf8mb4;
CREATE DATABASE IF NOT EXISTS engineering_db CHARACTER SET utf8mb4;
CREATE DATABASE IF NOT EXISTS app_db CHARACTER SET utf8mb4;

USE pelretia_rcu_db;

DROP TABLE IF EXISTS tbl_room_type_list;
CREATE TABLE tbl_room_type_list (
  ROOM_TYPE_OLD_ID INT NOT NULL PRIMARY KEY,
  HOTEL_OLD_ID INT,
  ROOM_TYPE_NAME VARCHAR(100),
  PASSWORD VARCHAR(64),
  IsDel INT NOT NULL DEFAULT 0,
  CFG_CURR_VER INT NOT NULL DEFAULT 0,
  Cfg_Type VARCHAR(32),
  APPTYPE VARCHAR(32),
  CONFIG_XML VARCHAR(255),
  CONFIG_XML_MD5 VARCHAR(64),
  CONFIG_BIN VARCHAR(255),
  CONFIG_BIN_MD5 VARCHAR(64),
  ConfigUploadDateTime DATETIME,
  DESCRIPTION TEXT,
  App_Cfg_For_L2 VARCHAR(255),
  App_Cfg_For_L2_MD5 VARCHAR(64),
  App_Cfg_For_L4 VARCHAR(255),
  App_Cfg_For_L4_MD5 VARCHAR(64),
  Hex_Code_For_L2 VARCHAR(255),
  Hex_Code_For_L2_MD5 VARCHAR(64),
  Hex_Code_For_L4 VARCHAR(255),
  Hex_Code_For_L4_MD5 VARCHAR(64),
  Hex_Code_For_Model VARCHAR(64)
);

DROP TABLE IF EXISTS tbl_hotel_basic_info;
CREATE TABLE tbl_hotel_basic_info (
  IDOLD INT NOT NULL PRIMARY KEY,
  PROJECT_NUMBER VARCHAR(32),
  HOTEL_NAME_CN VARCHAR(100),
  HOTEL_OLD_GROUP INT
);

DROP TABLE IF EXISTS tbl_room_basic_info;
CREATE TABLE tbl_room_basic_info (
  ROOM_OLD_ID INT NOT NULL PRIMARY KEY,
  ROOM_NUMBER VARCHAR(32),
  ROOM_TYPE_OLD_ID INT,
  REMARK VARCHAR(255)
);

DROP TABLE IF EXISTS tbl_profile_upload_logs;
CREATE TABLE tbl_profile_upload_logs (
  ConfigFile_ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  HotelID VARCHAR(32),
  RoomTypeID INT,
  Directory VARCHAR(255),
  XML_FileName VARCHAR(255),
  DAT_FileName VARCHAR(255),
  Version INT,
  UploadDateTime DATETIME,
  XLM_MD5 VARCHAR(64),
  DAT_MD5 VARCHAR(64),
  Remark TEXT,
  RCU_Model VARCHAR(100),
  ConfigApp_Ver VARCHAR(32),
  Author VARCHAR(64),
  PC_NAME VARCHAR(64),
  PC_MAC VARCHAR(64)
);

DROP TABLE IF EXISTS tbl_firmware_upload_logs;
CREATE TABLE tbl_firmware_upload_logs (
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  AppType VARCHAR(32),
  AppForModel VARCHAR(64),
  HOTEL_ID VARCHAR(32),
  ROOM_TYPE_ID VARCHAR(32),
  FileName VARCHAR(255),
  MD5Val VARCHAR(64),
  Ver VARCHAR(16),
  Luncher_Ver VARCHAR(16),
  Remark TEXT,
  DateTime DATETIME,
  FilePath VARCHAR(255),
  IsValid INT,
  Handler VARCHAR(64),
  PC_NAME VARCHAR(64),
  PC_MAC VARCHAR(64)
);

DROP TABLE IF EXISTS tbl_rcu_model_list;
CREATE TABLE tbl_rcu_model_list (
  RCU_Model_Name VARCHAR(64)
);

DROP TABLE IF EXISTS tbl_model_file_data;
CREATE TABLE tbl_model_file_data (
  Directory VARCHAR(255),
  XML_FileName VARCHAR(255),
  XLM_MD5 VARCHAR(64),
  Available INT,
  Author VARCHAR(64)
);

DROP TABLE IF EXISTS tbl_room_ble_devlist;
CREATE TABLE tbl_room_ble_devlist (
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  HotelID VARCHAR(32),
  RoomTypeID VARCHAR(32),
  RoomID VARCHAR(32),
  BleKey VARCHAR(64),
  BleName VARCHAR(100),
  DeviceAdd VARCHAR(32),
  BleType VARCHAR(32)
);

DROP TABLE IF EXISTS tbl_configured_devlist;
CREATE TABLE tbl_configured_devlist (
  UpdateTime DATETIME,
  HotelID VARCHAR(32),
  RoomTypeID VARCHAR(32),
  Process TEXT,
  DevName VARCHAR(255),
  DevAddr VARCHAR(64)
);

DROP TABLE IF EXISTS tbl_loopupdata_log;
CREATE TABLE tbl_loopupdata_log (
  HotelID VARCHAR(32),
  RoomTypeID VARCHAR(32),
  ConfigVersion VARCHAR(32),
  UploadUser VARCHAR(64)
);

DROP TABLE IF EXISTS tbl_rcu_virtualcard_looplogs;
CREATE TABLE tbl_rcu_virtualcard_looplogs (
  Combination_ID VARCHAR(64) NOT NULL PRIMARY KEY,
  loop0 VARCHAR(100), loop1 VARCHAR(100), loop2 VARCHAR(100), loop3 VARCHAR(100),
  loop4 VARCHAR(100), loop5 VARCHAR(100), loop6 VARCHAR(100), loop7 VARCHAR(100),
  loop8 VARCHAR(100), loop9 VARCHAR(100), loop10 VARCHAR(100), loop11 VARCHAR(100),
  loop12 VARCHAR(100), loop13 VARCHAR(100), loop14 VARCHAR(100), loop15 VARCHAR(100),
  loop16 VARCHAR(100), loop17 VARCHAR(100), loop18 VARCHAR(100), loop19 VARCHAR(100),
  loop20 VARCHAR(100), loop21 VARCHAR(100), loop22 VARCHAR(100), loop23 VARCHAR(100),
  loop24 VARCHAR(100), loop25 VARCHAR(100), loop26 VARCHAR(100), loop27 VARCHAR(100),
  loop28 VARCHAR(100), loop29 VARCHAR(100), loop30 VARCHAR(100), loop31 VARCHAR(100)
);

DROP TABLE IF EXISTS tbl_devmode_firmware_info;
CREATE TABLE tbl_devmode_firmware_info (
  HostName VARCHAR(100),
  DevName VARCHAR(100),
  FirmwareName VARCHAR(255)
);

DROP TABLE IF EXISTS tbl_dictionaryequipmentnames;
CREATE TABLE tbl_dictionaryequipmentnames (
  Type VARCHAR(64),
  Name VARCHAR(100)
);

-- app_db: read by the C-series tool (SqlServerDAL.SelectTable); room types and hotels are those of pelretia_rcu_db.
USE app_db;

DROP TABLE IF EXISTS tbl_hotel_group_info;
CREATE TABLE tbl_hotel_group_info (
  HOTEL_GROUP_OLD_ID INT NOT NULL PRIMARY KEY,
  HOTEL_GROUP_NAME VARCHAR(100)
);

DROP TABLE IF EXISTS tbl_room_set_config;
CREATE TABLE tbl_room_set_config (
  ROOM_OLD_ID INT NOT NULL PRIMARY KEY,
  IPType VARCHAR(4),
  RCU_LOCAL_IP VARCHAR(32),
  RCU_SUB_MASK VARCHAR(32),
  RCU_GETWAY VARCHAR(32),
  RCU_DNS_SERVER VARCHAR(32),
  RCU_LOCAL_PORT VARCHAR(8),
  RCU_CLOUD_SVR_IP VARCHAR(64),
  RCU_CLOUD_SVR_PORT VARCHAR(8)
);

CREATE OR REPLACE VIEW tbl_room_type_list AS SELECT * FROM pelretia_rcu_db.tbl_room_type_list;
CREATE OR REPLACE VIEW tbl_hotel_basic_info AS SELECT * FROM pelretia_rcu_db.tbl_hotel_basic_info;

USE engineering_db;

DROP TABLE IF EXISTS tbl_event_lists;
CREATE TABLE tbl_event_lists (
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  CurrentStatus INT,
  DateTime DATETIME,
  Proposer VARCHAR(64),
  EventType INT,
  HotelID VARCHAR(100),
  RoomTypeId VARCHAR(100),
  RoomID VARCHAR(64),
  ProjectTitle VARCHAR(255),
  EventDesc VARCHAR(255),
  TitleLabel TEXT,
  Process_Department VARCHAR(64),
  Process_Handler VARCHAR(64),
  Process_TargetDateTime DATETIME,
  RtfTextMd5 VARCHAR(64),
  RtfText LONGTEXT
);

DROP TABLE IF EXISTS tbl_event_process_logs;
CREATE TABLE tbl_event_process_logs (
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  EventID INT,
  BeforeStatus INT,
  AfterStatus INT,
  ProcessType INT,
  DateTime DATETIME,
  Handle VARCHAR(64)
);

DROP TABLE IF EXISTS tbl_engineerning_department;
CREATE TABLE tbl_engineerning_department (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  DepartmentName VARCHAR(64)
);

DROP TABLE IF EXISTS tbl_engineerning_teammembers;
CREATE TABLE tbl_engineerning_teammembers (
  UserID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  UserName VARCHAR(64)
);

DROP TABLE IF EXISTS tbl_eventtype_lists;
CREATE TABLE tbl_eventtype_lists (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  UserName VARCHAR(64)
);

-- The program's account (My.Settings DbConnString, DbConnString2, AppDbConnString).
CREATE USER IF NOT EXISTS 'nordavik'@'localhost' IDENTIFIED BY 'nordavik';
CREATE USER IF NOT EXISTS 'nordavik'@'127.0.0.1' IDENTIFIED BY 'nordavik';
GRANT ALL PRIVILEGES ON pelretia_rcu_db.* TO 'nordavik'@'localhost', 'nordavik'@'127.0.0.1';
GRANT ALL PRIVILEGES ON engineering_db.* TO 'nordavik'@'localhost', 'nordavik'@'127.0.0.1';
GRANT ALL PRIVILEGES ON app_db.* TO 'nordavik'@'localhost', 'nordavik'@'127.0.0.1';
