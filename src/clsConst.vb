' Holds the fixed Japanese message texts that the screens show. They are grouped into nested Info,
' Warn and Err classes by severity, so callers reach them as clsConst.Message.Warn.MesWarn0001 and
' so on. Every member is a Const, so values are fixed at compile time and there is no shared state
' or call order to respect.
Option Strict On
Option Explicit On
Option Infer Off

''' <summary>
''' 定数定義クラス
''' </summary>
Public Class clsConst

    ''' <summary>
    ''' 画面表示用メッセージクラス
    ''' </summary>
    Public Class Message

        ''' <summary>
        ''' 情報
        ''' </summary>
        Public Class Info
            ''' <summary>
            ''' Number suffixes skip values (there is no 0001 or 0003 here), so the IDs are labels,
            ''' not a contiguous range.
            ''' </summary>
            Public Const MesInfo0002 As String = "更新しました"
            Public Const MesInfo0004 As String = "登録します"
            Public Const MesInfo0005 As String = "更新します"
            Public Const MesInfo0006 As String = "削除します"
            Public Const MesInfo0007 As String = "登録/更新します"
            ''' <summary>
            ''' This text has no action verb of its own, so it reads as a confirmation only after
            ''' one of the action texts above.
            ''' </summary>
            Public Const MesInfo0008 As String = "よろしいでしょうか？"
            Public Const MesInfo0009 As String = "復帰します"
            Public Const MesInfo0010 As String = "不使用/復帰します"
            Public Const MesInfo0011 As String = "下記の箇所にダウンロードしました"
            Public Const MesInfo0012 As String = "ファイルが存在しません"
            Public Const MesInfo0013 As String = "ファイルを上書きしますか？"
            Public Const MesInfo0014 As String = "現在の設定内容を更新してから、任意の保存先を指定します。"
            Public Const MesInfo0015 As String = "設定ファイルを読込ます。現在の設定内容に上書きします。"
        End Class

        ''' <summary>
        ''' 警告
        ''' </summary>
        Public Class Warn
            ''' <summary>
            ''' Most texts in this class start with a Japanese particle, so a complete sentence
            ''' needs the item name placed in front.
            ''' </summary>
            Public Const MesWarn0001 As String = "が未入力です"
            Public Const MesWarn0002 As String = "の桁数が不正です"
            Public Const MesWarn0003 As String = "が選択されていません"
            ''' <summary>
            ''' The %DictionaryGroupID% and %DictionaryNumber% tokens are literal text and appear on
            ''' screen as they stand unless they are replaced first.
            ''' </summary>
            Public Const MesWarn0004 As String = "同一の%DictionaryGroupID%と%DictionaryNumber%の組み合わせは登録できません"
            Public Const MesWarn0005 As String = "大小関係が不正です"
            Public Const MesWarn0006 As String = "このデータは現在使用されているため削除することができません"
            Public Const MesWarn0008 As String = "が一致しません"
            Public Const MesWarn0009 As String = "以内で入力してください"
            Public Const MesWarn0010 As String = "が含まれていません"
            Public Const MesWarn0011 As String = "は異なる入力をしてください"
            Public Const MesWarn0012 As String = "数字を入力してください"
            Public Const MesWarn0013 As String = "入力条件(数字、半角文字など)に合致していません"
            Public Const MesWarn0014 As String = "同一IDは登録することができません"
        End Class

        ''' <summary>
        ''' エラー
        ''' </summary>
        Public Class Err
            ''' <summary>
            ''' vbCrLf is itself a constant, so concatenation is allowed in a Const and splits the
            ''' message across two lines.
            ''' </summary>
            Public Const MesErr0001 As String = "実行結果が0件でした。" & vbCrLf & _
                                                "(条件に該当するデータがありません)"
            Public Const MesErr0002 As String = "登録に失敗しました。"
            Public Const MesErr0003 As String = "ファイルの一時保存に失敗したため、処理を中断します。"
            ''' <summary>
            ''' The doubled vbCrLf leaves a blank line before the note.
            ''' </summary>
            Public Const MesErr0004 As String = "サーバーへの接続が切断されています。通信状態の良い環境で再度同じ操作を行ってください。" _
                                        & vbCrLf & vbCrLf _
                                        & "※無線接続の場合発生する頻度が上がります。"
            Public Const MesErr0005 As String = "タイムアウトしました。" & vbCrLf & _
                                                "しばらくお待ちになってから再度実行してください。"
            Public Const MesErr0006 As String = "サーバーがビジー状態です。" & vbCrLf & _
                                                "しばらくお待ちになってから再度実行してください。"
        End Class

    End Class

End Class
