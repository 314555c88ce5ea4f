''' <summary>
''' Holds the column names of the group question order table, the delimiter used inside stored order
''' ids, and the codes stored for yes and no answers.
''' </summary>
Public Class clsTableGroupQuestionOrder

    Public Const F_DB_ORDERID_DELIMITER As String = "-"

    Public Class Column
        Public Const ShapeId As String = "ShapeId"
        Public Const ItemId As String = "ItemId"
        Public Const QuestionId As String = "QuestionId"
        Public Const QuestionOrderId As String = "QuestionOrderId"
        Public Const YesValue As String = "YesValue"
        Public Const NoValue As String = "NoValue"
    End Class

    Public Class Answer
        ''' <summary>
        ''' Answers are stored as the strings "1" and "2", not as Boolean values.
        ''' </summary>
        Public Const Yes As String = "1"
        Public Const No As String = "2"
    End Class

End Class
