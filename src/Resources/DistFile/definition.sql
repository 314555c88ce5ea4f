-- Schema and seed data of ConfigData/definition.db3 (input for the sqlite3 command line tool).
-- The build runs: sqlite3 definition.db3 < definition.sql
-- Every screen reads and writes these tables only through the SQL resources of clsSQLExec.
-- Id spaces: in the Group* tables ShapeId holds a group (GroupShape.Id); in Item, ItemList,
-- QuestionOrder, ItemCrossMatrix and DictionaryData ShapeId holds a shape (GroupShapeList.ShapeId).
-- Columns the screens convert with CStr, TextBox.Text = or = "Hide" are NOT NULL.
-- The schema already holds what the Ver500 version-up steps add (GroupItemCrossMatrix,
-- ItemCrossMatrix, DiagramType.SystemDefaultPalette and DiagramType.DeleteFlag).

BEGIN TRANSACTION;

CREATE TABLE DiagramType (
  Id                   INTEGER NOT NULL PRIMARY KEY,
  Name                 TEXT    NOT NULL,
  UseType              INTEGER NOT NULL DEFAULT 1,
  DefaultPalette       TEXT    NOT NULL DEFAULT '',
  SystemDefaultPalette TEXT    NOT NULL DEFAULT '',
  DeleteFlag           INTEGER NOT NULL DEFAULT 0
);

-- No Type column: the trees tell group rows from item rows by Columns.Contains("Type").
CREATE TABLE GroupShape (
  Id   INTEGER NOT NULL PRIMARY KEY,   -- 0 common, 1 diagram, 2 and up shape groups
  Name TEXT    NOT NULL
);

CREATE TABLE GroupShapeList (
  GroupId        INTEGER NOT NULL,
  ShapeId        INTEGER NOT NULL,
  DispName       TEXT    NOT NULL,
  ShapeName      TEXT    NOT NULL,
  DictionaryFlag INTEGER NOT NULL DEFAULT 0,
  PRIMARY KEY (GroupId, ShapeId)
);

-- Item definitions of a group. Children point at their parent by (ParentItemShapeId, ParentItemId);
-- top-level rows (tabs) have 0 in both.
CREATE TABLE GroupItem (
  ShapeId           INTEGER NOT NULL,
  Id                INTEGER NOT NULL,
  Genre             INTEGER NOT NULL DEFAULT 1,
  Name              TEXT    NOT NULL DEFAULT '',
  DispName          TEXT    NOT NULL DEFAULT '',
  Type              INTEGER NOT NULL,
  Attribute         TEXT    NOT NULL DEFAULT 'Enable',
  InputCondition    TEXT    NOT NULL DEFAULT '',
  Format            TEXT    NOT NULL DEFAULT '',
  Length            INTEGER NOT NULL DEFAULT 0,
  CustomDataName    TEXT    NOT NULL DEFAULT '',
  DisplayOrder      INTEGER NOT NULL DEFAULT 0,
  ReferenceShapeID  INTEGER,
  ReferenceItemId   INTEGER,
  ParentItemShapeId INTEGER NOT NULL DEFAULT 0,
  ParentItemId      INTEGER NOT NULL DEFAULT 0,
  ReportCondition   TEXT,
  Explanation       TEXT,
  FormalDispName    TEXT,
  KeywordQuery      TEXT,
  AdminKitFlag      INTEGER NOT NULL DEFAULT 1,
  UserDefineFlag    INTEGER NOT NULL DEFAULT 0,
  SystemFlag        INTEGER NOT NULL DEFAULT 0,
  MemoCheck         INTEGER NOT NULL DEFAULT 0,
  DispName4Formula  TEXT,
  DispName4Memo     TEXT,
  PRIMARY KEY (ShapeId, Id)
);

-- Per-shape copies of the group items (same Id; ParentItemShapeId = the shape for child rows).
CREATE TABLE Item (
  ShapeId           INTEGER NOT NULL,
  Id                INTEGER NOT NULL,
  Genre             INTEGER NOT NULL DEFAULT 1,
  Name              TEXT    NOT NULL DEFAULT '',
  DispName          TEXT    NOT NULL DEFAULT '',
  Type              INTEGER NOT NULL,
  Attribute         TEXT    NOT NULL DEFAULT 'Enable',
  InputCondition    TEXT    NOT NULL DEFAULT '',
  Format            TEXT    NOT NULL DEFAULT '',
  Length            INTEGER NOT NULL DEFAULT 0,
  CustomDataName    TEXT    NOT NULL DEFAULT '',
  DisplayOrder      INTEGER NOT NULL DEFAULT 0,
  ReferenceShapeID  INTEGER,
  ReferenceItemId   INTEGER,
  ParentItemShapeId INTEGER NOT NULL DEFAULT 0,
  ParentItemId      INTEGER NOT NULL DEFAULT 0,
  ReportCondition   TEXT,
  Explanation       TEXT,
  FormalDispName    TEXT,
  KeywordQuery      TEXT,
  AdminKitFlag      INTEGER NOT NULL DEFAULT 1,
  UserDefineFlag    INTEGER NOT NULL DEFAULT 0,
  SystemFlag        INTEGER NOT NULL DEFAULT 0,
  MemoCheck         INTEGER NOT NULL DEFAULT 0,
  DispName4Formula  TEXT,
  DispName4Memo     TEXT,
  PRIMARY KEY (ShapeId, Id)
);

-- Data list values of list-type items; Id is the position in the list.
CREATE TABLE GroupItemList (
  ShapeId INTEGER NOT NULL,
  ItemId  INTEGER NOT NULL,
  Id      INTEGER NOT NULL,
  Value   TEXT    NOT NULL DEFAULT '',
  PRIMARY KEY (ShapeId, ItemId, Id)
);
CREATE TABLE ItemList (
  ShapeId INTEGER NOT NULL,
  ItemId  INTEGER NOT NULL,
  Id      INTEGER NOT NULL,
  Value   TEXT    NOT NULL DEFAULT '',
  PRIMARY KEY (ShapeId, ItemId, Id)
);

-- Decision tree questions and their order per item. QuestionOrderId is the answer chain
-- ("1" first question, "1-1" after Yes, "1-2" after No), so it is TEXT.
CREATE TABLE QuestionList (
  Id        INTEGER NOT NULL PRIMARY KEY,
  DisplayId TEXT    NOT NULL DEFAULT '',
  Content   TEXT    NOT NULL DEFAULT ''
);
CREATE TABLE GroupQuestionOrder (
  ShapeId         INTEGER NOT NULL,
  ItemId          INTEGER NOT NULL,
  QuestionOrderId TEXT    NOT NULL,
  QuestionId      INTEGER,
  YesValue        TEXT,
  NoValue         TEXT,
  PRIMARY KEY (ShapeId, ItemId, QuestionOrderId)
);
CREATE TABLE QuestionOrder (
  ShapeId         INTEGER NOT NULL,
  ItemId          INTEGER NOT NULL,
  QuestionOrderId TEXT    NOT NULL,
  QuestionId      INTEGER,
  YesValue        TEXT,
  NoValue         TEXT,
  PRIMARY KEY (ShapeId, ItemId, QuestionOrderId)
);

-- Cross matrix of an item: the result Value for each pair of axis values (Ver500 tables).
CREATE TABLE GroupItemCrossMatrix (ShapeId INTEGER NOT NULL, ItemId INTEGER NOT NULL, X_ItemId INTEGER, Y_ItemId INTEGER, X_Value TEXT, Y_Value TEXT, Value TEXT);
CREATE TABLE ItemCrossMatrix (ShapeId INTEGER NOT NULL, ItemId INTEGER NOT NULL, X_ItemId INTEGER, Y_ItemId INTEGER, X_Value TEXT, Y_Value TEXT, Value TEXT);

-- Dictionary rows of a shape: one DictionaryId per sheet row, one row per custom data name.
CREATE TABLE DictionaryData (
  ShapeId        INTEGER NOT NULL,
  DictionaryId   INTEGER NOT NULL,
  CustomDataName TEXT    NOT NULL,
  Value          TEXT    NOT NULL DEFAULT '',
  PRIMARY KEY (ShapeId, DictionaryId, CustomDataName)
);

-- Report templates (files in the config folder). Id is the DrawTypeID of their ListConfigItem rows.
CREATE TABLE ExcelFiles (
  Id                       INTEGER NOT NULL PRIMARY KEY,
  Name                     TEXT    NOT NULL,
  OrgName                  TEXT    NOT NULL DEFAULT '',
  DiagramTypeID            INTEGER,
  PurposeID                INTEGER,
  ConditionFlag            INTEGER NOT NULL DEFAULT 0,
  HierarchyFlag            INTEGER NOT NULL DEFAULT 0,
  DeleteShapeAllFlag       INTEGER NOT NULL DEFAULT 0,
  TargetRiskNotUpdateFlag  INTEGER NOT NULL DEFAULT 0,
  ExChangeOrderSettingFlag INTEGER NOT NULL DEFAULT 0
);

-- Columns of the report lists. No key: deleting an item empties the table and re-inserts the rows
-- that stay, renumbered. ImportTarget is TEXT (ON = '', OFF = '0').
CREATE TABLE ListConfigItem (
  ListName             TEXT,
  DrawTypeID           INTEGER,
  CustomDataName       TEXT,
  UniqueCustomDataName TEXT,
  ColNo                INTEGER,
  DataGetKind          INTEGER,
  EditData             TEXT,
  ImportCheck          INTEGER,
  SpecialField         INTEGER,
  ImportTarget         TEXT,
  OutputKind           INTEGER,
  SystemFlag           INTEGER,
  DeleteFlag           INTEGER
);

-- Code is read both as 'REPORT' and as 'Report', so it compares without case.
CREATE TABLE VariousSetting (
  Code         TEXT    NOT NULL COLLATE NOCASE,
  SubCode      TEXT    NOT NULL,
  DisplayOrder INTEGER NOT NULL DEFAULT 0,
  Value        TEXT,
  Value2       TEXT,
  Value3       TEXT,
  Value4       TEXT,
  Value5       TEXT,
  Comment      TEXT,
  PRIMARY KEY (Code, SubCode)
);

-- ============================== seed ==============================
-- Item types: 1 text, 2 multi-line text, 4 drop-down, 8 process info container, 9 tab,
-- 11 ext text, 12 ext multi-line text, 13 ext combo, 14 ext check, 15 process info,
-- 16 process info id, 17 process info name, 18 ext class, 19 ext radio,
-- 100 decision tree, 101 auto compute, 102 cross matrix.
-- InputCondition: 1 necessary, 2 numeric, 3 alphanumeric (space separated).

INSERT INTO DiagramType (Id, Name, UseType, DefaultPalette, SystemDefaultPalette, DeleteFlag) VALUES
  (1, '業務フロー図', 1, 'ProDM.Flow', 'ProDM.Flow', 0),
  (2, '管理図', 1, 'Custom.Risk', 'ProDM.Risk', 0),
  (4, '帳票図', 2, 'ProDM.Report', 'ProDM.Report', 0);

INSERT INTO GroupShape (Id, Name) VALUES
  (0, '共通'),
  (1, '図'),
  (2, '業務');

INSERT INTO GroupShapeList (GroupId, ShapeId, DispName, ShapeName, DictionaryFlag) VALUES
  (1, 1000, '図', 'Diagram', 0),
  (2, 1001, '作業', 'Task', 1),
  (2, 1002, '判断', 'Decision', 0);

INSERT INTO GroupItem (ShapeId, Id, Genre, Name, DispName, Type, Attribute, InputCondition, Format, Length, CustomDataName,
  DisplayOrder, ParentItemShapeId, ParentItemId, AdminKitFlag, UserDefineFlag, SystemFlag, MemoCheck, DispName4Formula, DispName4Memo) VALUES
-- group 0 (common)
  (0,  1, 0, 'Basic', '基本', 9, 'Enable', '', '', 0, '', 1, 0, 0, 1, 0, 1, 0, NULL, NULL),
  (0,  2, 0, 'bp_ShapeName', '図形名', 1, 'Enable', '', '', 50, 'bp_ShapeName', 1, 0, 1, 1, 0, 1, 0, NULL, NULL),
-- group 1 (diagram)
  (1,  3, 1, 'ExtItem1', '拡張項目', 9, 'Enable', '', '', 0, '', 1, 0, 0, 1, 1, 0, 0, NULL, NULL),
  (1,  4, 1, 'Class1', '図の分類', 18, 'Enable', '', '', 0, '', 1, 1, 3, 1, 1, 0, 0, NULL, NULL),
  (1,  5, 1, 'bp_UserDefine200101000000', '図メモ', 11, 'Enable', '', '', 100, 'bp_UserDefine200101000000', 1, 1, 4, 1, 1, 0, 0, NULL, NULL),
-- group 2: basic tab with system items and the process info container
  (2,  6, 1, 'Basic', '基本', 9, 'Enable', '', '', 0, '', 1, 0, 0, 1, 0, 1, 0, NULL, NULL),
  (2,  7, 1, 'bp_ShapeNumber', '図形番号', 1, 'Enable', '3', '', 6, 'bp_ShapeNumber', 1, 2, 6, 1, 0, 1, 0, NULL, NULL),
  (2,  8, 1, 'bp_DictionaryNumber', '辞書番号', 1, 'Enable', '1 3', '', 10, 'bp_DictionaryNumber', 2, 2, 6, 1, 0, 1, 0, NULL, NULL),
  (2,  9, 1, 'bp_DictionaryGroupID', '辞書グループID', 1, 'Enable', '3', '', 20, 'bp_DictionaryGroupID', 3, 2, 6, 1, 0, 1, 0, NULL, NULL),
  (2, 26, 0, 'bp_Content', '内容', 2, 'Enable', '', '', 200, 'bp_Content', 4, 2, 6, 1, 0, 0, 0, NULL, NULL),
  (2, 27, 1, 'bp_UserDefine200101000010', '区分', 4, 'Enable', '', '', 10, 'bp_UserDefine200101000010', 5, 2, 6, 1, 1, 0, 0, NULL, NULL),
  (2, 28, 1, 'bp_ShapeTypeID', '図形種別ID', 1, 'Enable', '', '', 10, 'bp_ShapeTypeID', 6, 2, 6, 0, 0, 1, 0, NULL, NULL),
  (2, 10, 1, 'ProcessInfo', '工程情報', 8, 'Enable', '', '', 0, '', 7, 2, 6, 1, 0, 1, 0, NULL, NULL),
  (2, 11, 1, 'ProcInfo1', '工程1', 15, 'Enable', '', '', 0, '', 1, 2, 10, 1, 1, 0, 0, NULL, NULL),
  (2, 12, 1, 'bp_ProcInfoId200101000011', '工程ID', 16, 'Enable', '3', '', 10, 'bp_ProcInfoId200101000011', 1, 2, 11, 1, 1, 0, 0, NULL, NULL),
  (2, 13, 1, 'bp_ProcInfoName200101000012', '工程名', 17, 'Enable', '', '', 50, 'bp_ProcInfoName200101000012', 2, 2, 11, 1, 1, 0, 0, NULL, NULL),
-- group 2: extension tab, class 1 (input items), class 2 (decision tree, auto compute, cross matrix)
  (2, 14, 1, 'ExtItem1', '拡張項目', 9, 'Enable', '', '', 0, '', 2, 0, 0, 1, 1, 0, 0, NULL, NULL),
  (2, 15, 1, 'Class1', '分類1', 18, 'Enable', '', '', 0, '', 1, 2, 14, 1, 1, 0, 0, NULL, NULL),
  (2, 16, 1, 'bp_UserDefine200101000001', '担当', 11, 'Enable', '1', '', 20, 'bp_UserDefine200101000001', 1, 2, 15, 1, 1, 0, 1, NULL, '担当者'),
  (2, 17, 1, 'bp_UserDefine200101000002', '頻度', 19, 'Enable', '', '', 10, 'bp_UserDefine200101000002', 2, 2, 15, 1, 1, 0, 0, NULL, NULL),
  (2, 18, 1, 'bp_UserDefine200101000003', '影響度', 19, 'Enable', '', '', 10, 'bp_UserDefine200101000003', 3, 2, 15, 1, 1, 0, 0, NULL, NULL),
  (2, 19, 1, 'bp_UserDefine200101000004', '確認事項', 14, 'Enable', '', '', 10, 'bp_UserDefine200101000004', 4, 2, 15, 1, 1, 0, 0, NULL, NULL),
  (2, 20, 1, 'bp_UserDefine200101000005', '備考', 12, 'Enable', '', '', 200, 'bp_UserDefine200101000005', 5, 2, 15, 1, 1, 0, 0, NULL, NULL),
  (2, 24, 1, 'bp_UserDefine200101000009', '数量', 11, 'Enable', '2', '', 5, 'bp_UserDefine200101000009', 6, 2, 15, 1, 1, 0, 0, '数量', NULL),
  (2, 21, 1, 'Class2', '分類2', 18, 'Enable', '', '', 0, '', 2, 2, 14, 1, 1, 0, 0, NULL, NULL),
  (2, 22, 1, 'bp_CrossMatrix200101000006', 'リスク評価', 102, 'Enable', '', '', 0, 'bp_CrossMatrix200101000006', 1, 2, 21, 1, 1, 0, 0, NULL, NULL),
  (2, 23, 1, 'bp_AutoComp200101000007', '評価点', 101, 'Enable', '', '[数量]*2', 0, 'bp_AutoComp200101000007', 2, 2, 21, 1, 1, 0, 0, NULL, NULL),
  (2, 25, 1, 'bp_DecTree200101000008', '重要度判定', 100, 'Enable', '', '', 0, 'bp_DecTree200101000008', 3, 2, 21, 1, 1, 0, 0, NULL, NULL);

INSERT INTO GroupItemList (ShapeId, ItemId, Id, Value) VALUES
  (2, 17, 1, '毎日'), (2, 17, 2, '毎週'), (2, 17, 3, '毎月'),
  (2, 18, 1, '大'), (2, 18, 2, '小'),
  (2, 19, 1, '温度'), (2, 19, 2, '湿度'), (2, 19, 3, '異物'),
  (2, 27, 1, '標準'), (2, 27, 2, '特殊');

INSERT INTO GroupItemCrossMatrix (ShapeId, ItemId, X_ItemId, Y_ItemId, X_Value, Y_Value, Value) VALUES
  (2, 22, 17, 18, '毎日', '大', 'A'), (2, 22, 17, 18, '毎日', '小', 'B'),
  (2, 22, 17, 18, '毎週', '大', 'B'), (2, 22, 17, 18, '毎週', '小', 'C'),
  (2, 22, 17, 18, '毎月', '大', 'C'), (2, 22, 17, 18, '毎月', '小', 'C');

-- Per-shape copies, as InsertItemFromGroup and the other *FromGroup texts make them.
INSERT INTO Item (ShapeId, Id, Genre, Name, DispName, Type, Attribute, InputCondition, Format, Length, CustomDataName, DisplayOrder,
  ReferenceShapeID, ReferenceItemId, ParentItemShapeId, ParentItemId, ReportCondition, Explanation, FormalDispName, KeywordQuery,
  AdminKitFlag, UserDefineFlag, SystemFlag, MemoCheck, DispName4Formula, DispName4Memo)
SELECT s.ShapeId, g.Id, g.Genre, g.Name, g.DispName, g.Type, g.Attribute, g.InputCondition, g.Format, g.Length, g.CustomDataName, g.DisplayOrder,
  g.ReferenceShapeID, g.ReferenceItemId, CASE WHEN g.ParentItemId = 0 THEN 0 ELSE s.ShapeId END, g.ParentItemId,
  g.ReportCondition, g.Explanation, g.FormalDispName, g.KeywordQuery, g.AdminKitFlag, g.UserDefineFlag, g.SystemFlag, g.MemoCheck,
  g.DispName4Formula, g.DispName4Memo
  FROM GroupItem g JOIN GroupShapeList s ON s.GroupId = g.ShapeId;
INSERT INTO ItemList (ShapeId, ItemId, Id, Value)
SELECT s.ShapeId, l.ItemId, l.Id, l.Value FROM GroupItemList l JOIN GroupShapeList s ON s.GroupId = l.ShapeId;
INSERT INTO ItemCrossMatrix (ShapeId, ItemId, X_ItemId, Y_ItemId, X_Value, Y_Value, Value)
SELECT s.ShapeId, c.ItemId, c.X_ItemId, c.Y_ItemId, c.X_Value, c.Y_Value, c.Value FROM GroupItemCrossMatrix c JOIN GroupShapeList s ON s.GroupId = c.ShapeId
 ORDER BY s.ShapeId, c.rowid;

-- Report templates: Report02 (ExChangeOrderSettingFlag 1) is not offered for the item order setting.
INSERT INTO ExcelFiles (Id, Name, OrgName, DiagramTypeID, PurposeID, ConditionFlag, HierarchyFlag, DeleteShapeAllFlag, TargetRiskNotUpdateFlag, ExChangeOrderSettingFlag) VALUES
  (1, 'Report01.xlsx', 'Report01.xlsx', 1, 1, 0, 0, 0, 0, 0),
  (2, 'Report02.xlsx', 'Report02.xlsx', 2, 1, 0, 0, 0, 0, 1);

-- List columns of the templates (DrawTypeID = ExcelFiles.Id).
INSERT INTO ListConfigItem (ListName, DrawTypeID, CustomDataName, UniqueCustomDataName, ColNo, DataGetKind, EditData, ImportCheck, SpecialField, ImportTarget, OutputKind, SystemFlag, DeleteFlag) VALUES
  ('List1', 1, 'bp_ShapeNumber', 'bp_ShapeNumber', 1, 0, '', 1, 0, '', 1, 1, 0),
  ('List1', 1, 'bp_UserDefine200101000001', 'bp_UserDefine200101000001', 2, 0, '', 1, 0, '', 1, 0, 0),
  ('List1', 1, 'bp_UserDefine200101000002', 'bp_UserDefine200101000002', 3, 0, '毎日=%0101%,毎週=%0102%,毎月=%0103%', 1, 0, '', 1, 0, 0),
  ('List1', 1, 'bp_UserDefine200101000003', 'bp_UserDefine200101000003', 5, 0, '', 1, 0, '', 1, 0, 0),
  ('List1', 2, 'bp_ShapeNumber', 'bp_ShapeNumber', 1, 0, '', 1, 0, '', 1, 1, 0),
  ('List1', 2, 'bp_DecTree200101000008', 'bp_DecTree200101000008', 2, 0, '', 1, 0, '', 1, 0, 0),
  ('List1', 2, 'bp_ResultDecTree200101000008', 'bp_ResultDecTree200101000008', 3, 0, '', 1, 0, '', 1, 0, 0);

INSERT INTO VariousSetting (Code, SubCode, DisplayOrder, Value, Value2, Value3, Value4, Value5, Comment) VALUES
  ('REPORT', '0002', 2, 'はい', 'いいえ', NULL, NULL, NULL, '判断ツリーの回答表示'),
  ('Report', '0101', 101, '高', NULL, NULL, NULL, NULL, '置換値'),
  ('Report', '0102', 102, '中', NULL, NULL, NULL, NULL, '置換値'),
  ('Report', '0103', 103, '低', NULL, NULL, NULL, NULL, '置換値'),
  ('Report', '0201', 201, 'あり', NULL, NULL, NULL, NULL, '置換値'),
  ('Report', '0202', 202, 'なし', NULL, NULL, NULL, NULL, '置換値');

COMMIT;
