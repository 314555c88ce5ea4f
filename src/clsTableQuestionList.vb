''' <summary>
''' Holds the column names of the question list table: id, display id and content.
''' </summary>
Public Class clsTableQuestionList

    Public Class Column
        Public Const ID As String = "Id"
        Public Const DisplayId As String = "DisplayId"
        Public Const Content As String = "Content"
    End Class

End Class
