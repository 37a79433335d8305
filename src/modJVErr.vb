' Turns a negative result code from one of the listed JV-Link calls into a prefixed error message,
' using a separate code table for each calling function. The caller passes the code together with
' a CallFunction value naming the call that produced it. Non-negative codes produce no message and
' the function returns Nothing. A non-fatal negative code returns its message, so the caller can
' carry on, while a fatal one raises JVLinkException instead of returning.
Option Explicit On
Option Strict On

Friend Module modJVErr
    ''' <summary>
    ''' The same negative value means different things per call: -1 is "no data" after FromJVOpen
    ''' but "cache file switch" after FromJVRead, so the caller must pass the matching member.
    ''' </summary>
    Public Enum CallFunction
        FromJVOpen = 0
        FromJVRTOpen
        FromJVStatus
        FromJVRead
        FromJVGets
        FromJVClose
        FromJVFileDelete
    End Enum

    '【関数名】：ShowJVErr
    '【機能】　：JVLink関連のエラーコード取得
    '【戻値】　：エラーメッセージ
    '【機能説明】   
    '   戻り値以外でエラーメッセージを取得する

    Public Function ShowJVErr(ByVal rtnCode As Long, ByVal CallFrom As CallFunction) As String
        ' Stays Nothing when no branch assigns it, as with FromJVClose or a code that hits no
        ' table, and is then replaced by the unknown-error text.
        Dim errMsg As String
        ' Chooses between returning the message and throwing; every branch that assigns errMsg
        ' also sets this flag explicitly.
        Dim fatalFlg As Boolean

        ' Zero and positive codes skip everything, and since ShowJVErr is never assigned on this
        ' path the function returns Nothing.
        If rtnCode >= 0 Then '問題なし
        Else
            Select Case CallFrom '各関数でのエラーコード
                ' Open and realtime open share one table, in which only -1 and -2 are non-fatal,
                ' so "no data" and a cancelled setup dialog come back as messages.
                Case CallFunction.FromJVOpen, CallFunction.FromJVRTOpen
                    Select Case rtnCode
                        Case -1
                            errMsg = "該当ﾃﾞｰﾀがありません。"
                            fatalFlg = False
                        Case -2
                            errMsg = "ｾｯﾄｱｯﾌﾟﾀﾞｲｱﾛｸﾞでｷｬﾝｾﾙされました。"
                            fatalFlg = False
                        Case -111
                            errMsg = "dataspecﾊﾟﾗﾒｰﾀが不正です。"
                            fatalFlg = True
                        Case -112
                            errMsg = "fromtimeﾊﾟﾗﾒｰﾀが不正です。"
                            fatalFlg = True
                        Case -114
                            errMsg = "keyﾊﾟﾗﾒｰﾀが不正です。"
                            fatalFlg = True
                        Case -115
                            errMsg = "optionﾊﾟﾗﾒｰﾀが不正です。"
                            fatalFlg = True
                        Case -116
                            errMsg = "dataspecとoptionﾊﾟﾗﾒｰﾀの組み合わせが不正です。"
                            fatalFlg = True
                        Case -201
                            errMsg = "JVInit初期化が行われていません。"
                            fatalFlg = True
                        Case -202
                            errMsg = "前回のJVOpen/JVRTOpenに対してJVCloseが行われていません。"
                            fatalFlg = True
                        Case -211
                            errMsg = "ﾚｼﾞｽﾄﾘ内容が不正ｎ変更されました。"
                            fatalFlg = True
                        Case -301
                            errMsg = "JRA-VAN Datalab. ｻｰﾋﾞｽｷｰ認証ｴﾗｰです。"
                            fatalFlg = True
                        Case -302
                            errMsg = "JRA-VAN Datalab.ｻｰﾋﾞｽｷｰの有効期限が切れました。"
                            fatalFlg = True
                        Case -303
                            errMsg = "JRA-VAN Datalab.ｻｰﾋﾞｽｷｰが設定されていません。"
                            fatalFlg = True
                        Case -401
                            errMsg = "JV-Link内部ｴﾗｰです。JRA-VANへご連絡ください。"
                            fatalFlg = True
                        Case -411
                            errMsg = "ｻｰﾊﾞｰｴﾗｰ（HTTP404）JRA-VAN Datalab.ｻｰﾊﾞｰに問題が発生しました。"
                            fatalFlg = True
                        Case -412
                            errMsg = "ｻｰﾊﾞｰｴﾗｰ（HTTP403）JRA-VAN Datalab.ｻｰﾊﾞｰに問題が発生しました。"
                            fatalFlg = True
                        Case -413
                            errMsg = "ｻｰﾊﾞｰｴﾗｰ（HTTP200,403,404以外）JRA-VAN Datalab.ｻｰﾊﾞｰに問題が発生しました。"
                            fatalFlg = True
                        ' -421 and -431 both land here and get the generic server message.
                        Case -413, -421, -431
                            errMsg = "ｻｰﾊﾞｰｴﾗｰ　JRA-VAN Datalab.ｻｰﾊﾞｰに問題が発生しました。"
                            fatalFlg = True
                        Case -501
                            errMsg = "ｾｯﾄｱｯﾌﾟ処理においてCD-ROMが無効です。"
                            fatalFlg = True
                        Case -504
                            errMsg = "JRA-VANｻｰﾊﾞがﾒﾝﾃﾅﾝｽ中です。しばらく置いてから接続してください。"
                            fatalFlg = True
                        ' Any negative code not listed is treated as fatal.
                        Case Else
                            errMsg = "原因不明のｴﾗｰが発生しました。"
                            fatalFlg = True
                    End Select
                Case CallFunction.FromJVStatus
                    Select Case rtnCode
                        Case 0
                            fatalFlg = False
                        Case -201
                            errMsg = "JVInit初期化が行われていません。"
                            fatalFlg = True
                        Case -203
                            errMsg = "JVOpenが行われていません。"
                            fatalFlg = True
                        Case -502
                            errMsg = "ﾀﾞｳﾝﾛｰﾄﾞが失敗しました。"
                            fatalFlg = True
                        Case Else
                            errMsg = "原因不明のｴﾗｰが発生しました。"
                            fatalFlg = True
                    End Select
                ' Read and gets share one table, in which -1, -3, -402, -403 and -503 are
                ' non-fatal, so a read loop can receive the message and keep calling.
                Case CallFunction.FromJVRead, CallFunction.FromJVGets
                    Select Case rtnCode
                        Case 0
                            '正常終了
                            fatalFlg = False        '後続処理は可能なため
                        Case -1
                            errMsg = "ｷｬｯｼｭﾌｧｲﾙの切り替わりです。"
                            fatalFlg = False        '後続処理は可能なため
                        Case -3
                            errMsg = "ﾌｧｲﾙﾀﾞｳﾝﾛｰﾄﾞ中。"
                            fatalFlg = False        '後続処理は可能なため
                        Case -201
                            errMsg = "JVInit初期化が行われていません。"
                            fatalFlg = True
                        Case -203
                            errMsg = "JVOpenが行われていません。"
                            fatalFlg = True
                        Case -402
                            errMsg = "ﾀﾞｳﾝﾛｰﾄﾞしたﾌｧｲﾙが異常(ﾌｧｲﾙｻｲｽﾞ=0)です。"
                            fatalFlg = False        '後続処理は可能なため
                        Case -403
                            errMsg = "ﾀﾞｳﾝﾛｰﾄﾞしたﾌｧｲﾙが異常(ﾃﾞｰﾀ異常)です。"
                            fatalFlg = False        '後続処理は可能なため
                        Case -502
                            errMsg = "ﾀﾞｳﾝﾛｰﾄﾞが失敗しました。"
                            fatalFlg = True
                        Case -503
                            errMsg = "ｷｬｯｼｭﾌｧｲﾙが見つかりません。"
                            fatalFlg = False        '後続処理は可能なため
                        Case Else
                            errMsg = "原因不明のｴﾗｰが発生しました。"
                            fatalFlg = True
                    End Select
                ' This branch has no code table, so a negative close code falls through with
                ' errMsg still Nothing and becomes a fatal unknown error below.
                Case CallFunction.FromJVClose
                Case CallFunction.FromJVFileDelete
                    ' Unlisted codes fall to Case Else and are fatal.
                    Select Case rtnCode
                        Case 0
                            fatalFlg = False
                        Case -201
                            errMsg = "JVLinkが行われていません。"
                            fatalFlg = True
                        Case -203
                            errMsg = "JVOpenが行われていません。"
                            fatalFlg = True
                        Case -502
                            errMsg = "ﾀﾞｳﾝﾛｰﾄﾞが失敗しました。"
                            fatalFlg = True
                        Case Else
                            errMsg = "原因不明のｴﾗｰが発生しました。"
                            fatalFlg = True

                    End Select
            End Select

            ' Comparing a String with Nothing using = is true for both Nothing and an empty
            ' string.
            If errMsg = Nothing Then
                errMsg = "原因不明のｴﾗｰが発生しました。"
                fatalFlg = True
            End If

            ' The code is always prefixed, so -503 from FromJVRead becomes "-503：" followed by the
            ' cache-file-not-found text.
            errMsg = rtnCode.ToString + "：" + errMsg

            ' Fatal codes never reach the return value; the prefixed text travels as the exception
            ' message instead.
            If fatalFlg = True Then     'ここでエラー通知
                Throw New JVLinkException(errMsg)
            Else
                ' Only non-fatal codes reach here, so a caller that gets a non-Nothing value back
                ' knows the operation can continue.
                ShowJVErr = errMsg
            End If
        End If
    End Function
End Module
