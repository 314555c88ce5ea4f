''' <summary>
''' ファイルアクセスできない時に
''' </summary>
Public Class clsFileLockedException
	Inherits clsUnExpectedException

	''' <summary>
	''' Calls only the parameterless base constructor and adds no members.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

End Class
