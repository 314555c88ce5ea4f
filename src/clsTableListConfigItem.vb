''' <summary>
''' リスト接続項目設定テーブル
''' </summary>
''' <remarks></remarks>
Public Class clsTableListConfigItem
    ''' <summary>
    ''' Unlike the Integer flags below, ImportTarget is a String. Its on value is the empty string
    ''' and its off value is "0".
    ''' </summary>
    Public Const ImportTarget_ON As String = ""
    Public Const ImportTarget_OFF As String = "0"


    Public Const OutputKind_ON As Integer = 1   ''描画する
    Public Const OutputKind_OFF As Integer = 0  ''描画しない
    ''' <summary>
    ''' SystemFlag has three values, not two: 0 is off, 1 is a system item, and 2 is a system item
    ''' that is not imported. A test for system items therefore has to account for both 1 and 2.
    ''' </summary>
    Public Const SystemFlag_ON_NO_IMPORT As Integer = 2 'システム項目(インポートしない)
    Public Const SystemFlag_ON As Integer = 1
    Public Const SystemFlag_OFF As Integer = 0
    Public Const DeleteFlag_ON As Integer = 1
    Public Const DeleteFlag_OFF As Integer = 0

    ''' <summary>
    ''' Holds the column names of the list config table. Several of these columns store numeric
    ''' codes, which are noted beside them.
    ''' </summary>
    Public Class Column
        Public Const ListName As String = "ListName"         ''List名
        Public Const DrawTypeID As String = "DrawTypeID"        ''描画テンプレートID
        Public Const CustomDataName As String = "CustomDataName"
        Public Const UniqueCustomDataName As String = "UniqueCustomDataName"    'データ項目の一意キー
        Public Const ColNo As String = "ColNo"                 'コラムNo
        Public Const DataGetKind As String = "DataGetKind"        '取り込み元区分　1:アイテムタイトル
        Public Const EditData As String = "EditData"             '指定文字列
        Public Const ImportCheck As String = "ImportCheck"        'ドラッグ出力うらの描画 1:描画する
        Public Const SpecialField As String = "SpecialField"       'XMLシートでの形式　1:上位　9999:下位
        Public Const ImportTarget As String = "ImportTarget"      '1:検索対象
        Public Const OutputKind As String = "OutputKind"         '1:描画
        Public Const SystemFlag As String = "SystemFlag"         '1:システム項目
        Public Const DeleteFlag As String = "DeleteFlag"         '1:Config削除
    End Class
End Class
