-- Rows that only the tests' branches need, applied over a fresh configuration by AppHarness.ApplyFixtures:
-- a deleted diagram type, a report column flagged as deleted, decision-tree questions and their order on
-- item 25 of group 2 (and its shapes), two dictionary rows and the shape number display settings.
INSERT INTO DiagramType (Id, Name, UseType, DefaultPalette, SystemDefaultPalette, DeleteFlag) VALUES
  (3, '旧業務フロー図', 1, 'Old.Flow', 'Old.Flow', 1);

INSERT INTO ListConfigItem (ListName, DrawTypeID, CustomDataName, UniqueCustomDataName, ColNo, DataGetKind, EditData, ImportCheck, SpecialField, ImportTarget, OutputKind, SystemFlag, DeleteFlag) VALUES
  ('List1', 1, 'bp_UserDefine200101000005', 'bp_UserDefine200101000005', 4, 0, '', 1, 0, '0', 1, 0, 1);

INSERT INTO QuestionList (Id, DisplayId, Content) VALUES
  (1, 'Q1', '温度管理は必要か'),
  (2, 'Q2', '記録は残すか'),
  (3, 'Q3', '外部委託しているか');

INSERT INTO GroupQuestionOrder (ShapeId, ItemId, QuestionOrderId, QuestionId, YesValue, NoValue) VALUES
  (2, 25, '1', 1, '', '対象外'),
  (2, 25, '1-1', 2, '重点管理', '一般管理');
INSERT INTO QuestionOrder (ShapeId, ItemId, QuestionOrderId, QuestionId, YesValue, NoValue)
SELECT s.ShapeId, q.ItemId, q.QuestionOrderId, q.QuestionId, q.YesValue, q.NoValue FROM GroupQuestionOrder q JOIN GroupShapeList s ON s.GroupId = q.ShapeId;

-- Dictionary of shape 1001 (DictionaryFlag 1): two rows. Check lists hold the chosen values joined by
-- MultiDataDelimiter; a decision tree holds its answer chain (1 = Yes, 2 = No).
INSERT INTO DictionaryData (ShapeId, DictionaryId, CustomDataName, Value) VALUES
  (1001, 0, 'bp_DictionaryGroupID', 'G01'),
  (1001, 0, 'bp_DictionaryNumber', '0001'),
  (1001, 0, 'bp_UserDefine200101000001', '山田'),
  (1001, 0, 'bp_UserDefine200101000002', '毎日'),
  (1001, 0, 'bp_UserDefine200101000004', '温度,異物'),
  (1001, 0, 'bp_DecTree200101000008', '1-1-2'),
  (1001, 1, 'bp_DictionaryGroupID', 'G01'),
  (1001, 1, 'bp_DictionaryNumber', '0002'),
  (1001, 1, 'bp_UserDefine200101000001', '佐藤'),
  (1001, 1, 'bp_UserDefine200101000002', '毎週'),
  (1001, 1, 'bp_UserDefine200101000004', '湿度'),
  (1001, 1, 'bp_DecTree200101000008', '1-2');

INSERT INTO VariousSetting (Code, SubCode, DisplayOrder, Value, Value2, Value3, Value4, Value5, Comment) VALUES
  ('SHAPENODISP', '1001', 0, '4', NULL, NULL, NULL, NULL, NULL),
  ('SHAPENODISP', '1002', 0, '4', NULL, NULL, NULL, NULL, NULL);
