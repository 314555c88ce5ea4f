''' <summary>
''' ツリーのノード種別(項目のType値)
''' </summary>
Public Enum FieldType
    Tab = 9
    ExtClass = 18
End Enum
