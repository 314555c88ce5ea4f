''' <summary>
''' アプリケーション全体で共有するオブジェクト
''' </summary>
Public Module mdlMain
    ''' <summary>ログ出力</summary>
    Public gLogger As clsLogger
    ''' <summary>製品別の設定(Settings_製品名.xml)</summary>
    Public gSe As ConfigSetting
    ''' <summary>definition.db3 への接続</summary>
    Public gDa As clsDataAccess
    ''' <summary>共通関数</summary>
    Public gCommon As clsCommon
    ''' <summary>製品名(BPR / HACCP)</summary>
    Public gProductName As String
    ''' <summary>画面文言(Localize.xml)</summary>
    Public Localize As ConfigSetting
    ''' <summary>コントロール別の最大入力長(ControlInputLength.xml)</summary>
    Public ControlInputLength As ConfigSetting
    ''' <summary>コントロール別のIMEモード(ControlImeMode.xml)</summary>
    Public ControlImeMode As ConfigSetting
    ''' <summary>起動処理中フラグ</summary>
    Public pInitFlg As Boolean
End Module
