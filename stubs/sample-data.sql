-- Sample data of our own for trying the jobs: hotel group DemoGroup with hotel 1001 DemoHotel (id 101),
-- group TestGroup with hotel 1002 TestHotel (id 102). Ids match stubs/NordaVikServer accounts.json and data.json.
-- The firmware and model rows name the files that stubs/services.sh puts on the FTP server (same MD5).

USE pelretia_rcu_db;

INSERT INTO tbl_hotel_basic_info (IDOLD, PROJECT_NUMBER, HOTEL_NAME_CN, HOTEL_OLD_GROUP) VALUES
  (101, '1001', 'DemoHotel', 1),
  (102, '1002', 'TestHotel', 2);

-- Release password of every room type: release123. 2002 already has firmware released, no config yet.
INSERT INTO tbl_room_type_list (ROOM_TYPE_OLD_ID, HOTEL_OLD_ID, ROOM_TYPE_NAME, PASSWORD, IsDel, CFG_CURR_VER, APPTYPE,
  App_Cfg_For_L2, App_Cfg_For_L2_MD5, App_Cfg_For_L4, App_Cfg_For_L4_MD5) VALUES
  (2001, 101, 'Standard', 'release123', 0, 0, 'App_Cfg', '', '', '', ''),
  (2002, 101, 'Suite', 'release123', 0, 0, 'App_Cfg', 'C1F_A_L2_42_1_M.hex', '06DC32C2447BD69B330591655D3F4A6C',
   'C1F_A_L4_42_1_M.hex', '06DC32C2447BD69B330591655D3F4A6C'),
  (2003, 102, 'Single', 'release123', 0, 0, 'App_Cfg', '', '', '', '');

-- REMARK holds the hotel code (FrmMain CB_roomName); ROOM_OLD_ID is the back office's host/room id.
INSERT INTO tbl_room_basic_info (ROOM_OLD_ID, ROOM_NUMBER, ROOM_TYPE_OLD_ID, REMARK) VALUES
  (3001, '8101', 2001, '1001'),
  (3002, '8102', 2001, '1001'),
  (3003, '8201', 2002, '1001'),
  (3004, '9101', 2003, '1002');

INSERT INTO tbl_firmware_upload_logs (AppType, FileName, MD5Val, Ver, Luncher_Ver, Remark, DateTime, FilePath, IsValid, Handler, PC_NAME, PC_MAC) VALUES
  ('App_Cfg', 'C1F_A_L2_42_1_M.hex', '06DC32C2447BD69B330591655D3F4A6C', '42', 'C1_L2', 'Sample L2 firmware', '2024-05-01 09:00:00', '\\Data\\Firmware\\', 1, 'admin', 'sample', ''),
  ('App_Cfg', 'C1F_A_L4_42_1_M.hex', '06DC32C2447BD69B330591655D3F4A6C', '42', 'C1_L4', 'Sample L4 firmware', '2024-05-01 09:00:00', '\\Data\\Firmware\\', 1, 'admin', 'sample', '');

INSERT INTO tbl_rcu_model_list (RCU_Model_Name) VALUES ('C5'), ('C8'), ('C12');

INSERT INTO tbl_model_file_data (Directory, XML_FileName, XLM_MD5, Available) VALUES
  ('\\Data\\Model\\Sample', 'readme.txt', '60BCE8E9A960B2F82566F512AC0CF0FC', 1),
  ('\\Data\\Model\\RCUModel', 'RCU-01.xml', '04CF1813E925508ECF3AA5B6C4A3A13A', 1),
  ('\\Data\\Model\\BaseModel', 'BaseClass.xml', '85B53557489BD4CAAB8F6118129DC766', 1),
  ('\\Data\\Model\\BaseModel', 'Condition.xml', 'F1F63E6D0D79FBA8649BBDE8E8A4E0FA', 1),
  ('\\Data\\Model\\485Model', 'Relay485.xml', '3E3D382A9E2D6FB917A54D2FC33D0F6D', 1),
  ('\\Data\\Model\\RCUModel', 'LogicRCU.xml', '8E45404781F99F8D6BF3CE552BF08ADD', 1),
  ('\\Data\\Model\\BaseModel', 'LogicBase.xml', '3734C5912F73486127374A3C102084D5', 1),
  ('\\Data\\Model\\BaseModel', 'LogicCond.xml', 'F5119154D1D2C8B8781606273D6761B2', 1);

INSERT INTO tbl_dictionaryequipmentnames (Type, Name) VALUES
  ('Relay', 'Main light'), ('Relay', 'Bedside light'), ('Curtain', 'Curtain');

USE app_db;

INSERT INTO tbl_hotel_group_info (HOTEL_GROUP_OLD_ID, HOTEL_GROUP_NAME) VALUES (1, 'DemoGroup'), (2, 'TestGroup');

INSERT INTO tbl_room_set_config (ROOM_OLD_ID, IPType, RCU_LOCAL_IP, RCU_SUB_MASK, RCU_GETWAY, RCU_DNS_SERVER, RCU_LOCAL_PORT, RCU_CLOUD_SVR_IP, RCU_CLOUD_SVR_PORT) VALUES
  (3001, '2', '127.0.0.1', '255.0.0.0', '127.0.0.1', '127.0.0.1', '3341', '127.0.0.1', '3340'),
  (3002, '2', '127.0.0.2', '255.0.0.0', '127.0.0.1', '127.0.0.1', '3341', '127.0.0.1', '3340'),
  (3003, '1', '127.0.0.3', '255.0.0.0', '127.0.0.1', '127.0.0.1', '3341', '127.0.0.1', '3340'),
  (3004, '1', '127.0.0.4', '255.0.0.0', '127.0.0.1', '127.0.0.1', '3341', '127.0.0.1', '3340');

USE engineering_db;

INSERT INTO tbl_engineerning_department (id, DepartmentName) VALUES (1, 'Engineering'), (2, 'Support');
INSERT INTO tbl_engineerning_teammembers (UserID, UserName) VALUES (1, 'admin'), (2, 'viewer');
INSERT INTO tbl_eventtype_lists (id, UserName) VALUES (1, 'Task'), (2, 'Repair');

-- RtfText: the RTF's bytes in decimal, each followed by "|" (as CreateProject stores it).
INSERT INTO tbl_event_lists (ID, CurrentStatus, DateTime, Proposer, EventType, HotelID, RoomTypeId, RoomID, ProjectTitle, EventDesc,
  TitleLabel, Process_Department, Process_Handler, Process_TargetDateTime, RtfTextMd5, RtfText) VALUES
  (1, 1, '2024-05-01 09:00:00', 'viewer', 1, 'DemoGroup', 'DemoHotel', '3001', 'Lights', 'Check the lights of room 8101',
   'urgent_255_0_0,', 'Engineering', 'admin', '2024-05-31 18:00:00', 'DB588113EBC3301BCE63A5C2953DC7C8',
   '123|92|114|116|102|49|92|97|110|115|105|32|67|104|101|99|107|32|116|104|101|32|108|105|103|104|116|115|32|111|102|32|114|111|111|109|32|56|49|48|49|46|92|112|97|114|125|'),
  (2, 2, '2024-05-02 10:30:00', 'viewer', 2, 'DemoGroup', 'DemoHotel', '3003', 'Door sensor', 'Replace the door sensor of room 8201',
   'repair_0_0_255,', 'Support', 'admin', '2024-06-15 18:00:00', '96948332903714453E6D6B0D734670DF',
   '123|92|114|116|102|49|92|97|110|115|105|32|82|101|112|108|97|99|101|32|116|104|101|32|100|111|111|114|32|115|101|110|115|111|114|32|111|102|32|114|111|111|109|32|56|50|48|49|46|92|112|97|114|125|');

INSERT INTO tbl_event_process_logs (EventID, BeforeStatus, AfterStatus, ProcessType, DateTime, Handle) VALUES
  (2, 1, 2, 2, '2024-05-02 11:00:00', 'admin');
