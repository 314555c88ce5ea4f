' A ComboBox that binds to a DataTable set up beforehand. The caller assigns dsDataSource,
' sValueMember, sDisplayMember and, optionally, SpaceRowDataFlag, then calls SetDataSource.
' SetDataSource binds the table through clsCommon.DataSource.getBindingSource and applies the
' member names.
Imports System.Data

Public Class cmpComboBoxBase
    Inherits ComboBox

    ''' <summary>データ元(DataTable)の先頭行にスペース行を挿入するかのフラグ</summary>
    Public Property SpaceRowDataFlag() As Boolean
    ''' <summary>コンボボックスのデータ元</summary>
    Public Property dsDataSource() As DataTable
    ''' <summary>コンボボックスのバインドされるValueMember</summary>
    Public Property sValueMember() As String
    ''' <summary>コンボボックスに表示したいDisplayMember</summary>
    Public Property sDisplayMember() As String

    Public Sub New()
        Me.dsDataSource = Nothing
        Me.SpaceRowDataFlag = False
    End Sub

    ''' <summary>
    ''' コンボボックスに対しデータソースをセットする
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetDataSource()

        '先頭行にスペースを挿入するか
        If SpaceRowDataFlag Then
            ' The blank row is inserted into the caller's own DataTable, so each call made with
            ' the flag set adds another blank row at the top.
            dsDataSource.Rows.InsertAt(_dsDataSource.NewRow, 0)
        End If

        Me.DataSource = clsCommon.DataSource.getBindingSource(_dsDataSource)
        Me.ValueMember = Me.sValueMember
        Me.DisplayMember = Me.sDisplayMember

    End Sub
End Class
