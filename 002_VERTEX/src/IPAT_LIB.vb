Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Xml

''' <summary>
''' Wraps the native IPAT_LIB.dll. By the message for code 200, ipat_config has to be called with
''' valid values before ipat_call is accepted. Each wrapper here turns a nonzero return code into a
''' message box through ErrProc.
''' </summary>
Module IPAT_LIB

    'データ種別指定
    Public Const データ種別ファイル名指定 = 1
    Public Const データ種別バッファ指定 = 2

    '処理コード一覧
    Public Const 処理コード開催情報 As Integer = 110
    Public Const 処理コード重要なお知らせの確認 As Integer = 120
    Public Const 処理コード投票メニュー画面 As Integer = 150
    Public Const 処理コード重要なお知らせ画面 As Integer = 170
    Public Const 処理コード入金指示 As Integer = 210
    Public Const 処理コード出金指示 As Integer = 220
    Public Const 処理コード入出金メニュー画面 As Integer = 250
    Public Const 処理コード投票機能半自動 As Integer = 310
    Public Const 処理コード投票機能自動 As Integer = 320
    Public Const 処理コード投票入力画面 As Integer = 350
    Public Const 処理コードオッズ投票画面 As Integer = 450
    Public Const 処理コードFlash投票画面 As Integer = 550
    Public Const 処理コード情報メニュー画面 As Integer = 650
    Public Const 処理コード最新投票内容照会 As Integer = 710
    Public Const 処理コード受付番号照会当日 As Integer = 720
    Public Const 処理コード投票内容照会当日 As Integer = 730
    Public Const 処理コード受付番号照会前日 As Integer = 721
    Public Const 処理コード投票内容照会前日 As Integer = 731
    Public Const 処理コード残高照会 As Integer = 740
    Public Const 処理コード最新投票内容照会当日画面 As Integer = 760
    Public Const 処理コード受付番号照会当日画面 As Integer = 770
    Public Const 処理コード受付番号照会前日画面 As Integer = 771
    Public Const 処理コード投票内容照会当日画面 As Integer = 780
    Public Const 処理コード投票内容照会前日画面 As Integer = 781
    Public Const 処理コード残高照会当日画面 As Integer = 790
    Public Const 処理コード照会メニュー画面 As Integer = 750
    Public Const 処理コード馬券道場画面 As Integer = 850
    Public Const 処理コード暗証番号変更画面 As Integer = 950

    ''' <summary>
    ''' A Declare without a charset marshals strings as ANSI. Each StringBuilder is passed as a
    ''' writable buffer, so 結果データ needs enough capacity for the reply, or the call reports 910.
    ''' </summary>
    Public Declare Function ipat_call Lib "IPAT_LIB.dll" (ByVal 処理コード As _
                                                Integer, ByVal データ種別 As Integer, _
                                                ByVal 処理データ As StringBuilder, _
                                                ByVal 結果データ As StringBuilder, _
                                                ByVal ログファイル名 As StringBuilder) As Integer
    Public Declare Function ipat_config Lib "IPAT_LIB.dll" (ByVal INET_ID As StringBuilder, _
                                                ByVal Kanyu As StringBuilder, _
                                                ByVal Psw As StringBuilder, _
                                                ByVal P_ARS As StringBuilder) As Integer
    Public Declare Function get_xmldat Lib "IPAT_LIB.dll" (ByVal キー As StringBuilder, _
                                                ByVal 結果データ As StringBuilder) As Integer
    Public Declare Function set_license Lib "IPAT_LIB.dll" (ByVal pId As System.Text.StringBuilder _
                                                        , ByVal pKey As System.Text.StringBuilder) As Integer

    ''' <summary>
    ''' Copies the id and key into StringBuilders for the native call and shows the matching message
    ''' if the code is nonzero. It returns the raw code, so callers test for 0 to know the licence
    ''' was accepted.
    ''' </summary>
    Public Function set_licenseNET(ByVal pId As String, ByVal pKey As String) As Integer

        Dim i As Integer
        Dim ids As StringBuilder = New StringBuilder(pId)
        Dim keys As StringBuilder = New StringBuilder(pKey)


        i = IPAT_LIB.set_license(ids, keys)
        If 0 <> i Then
            MsgBox(ErrProc(i), MsgBoxStyle.Exclamation)

        End If

        ids = Nothing
        keys = Nothing

        Return (i)

    End Function
    Function 画面表示系の機能呼び出し(ByVal 処理コード As Integer) As Integer

        Dim リターン As Integer
        ' Each buffer starts as one null character with capacity 4096. Whatever the library writes
        ' into 結果データ is dropped when the function returns, so callers see only the return code.
        Dim 処理データ As New StringBuilder(vbNullChar, 4096)
        Dim 結果データ As New StringBuilder(vbNullChar, 4096)
        Dim ログファイル名 As New StringBuilder(vbNullChar, 4096)

        ログファイル名 = New StringBuilder("IPATLOGFILE.log")
        リターン = ipat_call(処理コード, データ種別バッファ指定, 処理データ, 結果データ, ログファイル名)

        If 0 <> リターン Then
            MsgBox(ErrProc(リターン), MsgBoxStyle.Exclamation)
        End If
        処理データ = Nothing
        結果データ = Nothing
        ログファイル名 = Nothing

        Return (リターン)

    End Function
    ''' <summary>
    ''' Maps a library return code to a Japanese message for MsgBox. For 0 it returns an empty
    ''' string, which callers never show because they only call it on nonzero codes.
    ''' </summary>
    Function ErrProc(ByVal エラーコード As Integer) As String

        Dim メッセージ As String = ""

        Select Case エラーコード

            Case 0
                メッセージ = ""


            Case 100
                メッセージ = "IPAT_LIB：パラメーターエラー:DLLの外部関数呼び出しのパラメーターに不正な値が渡されました。"

            Case 110
                メッセージ = "IPAT_LIB：フォーマットエラー:XMLのフォーマット異常です。"

            Case 200
                メッセージ = "IPAT_LIB：IPAT認証エラー：ipat_config()を1度も実行せずに、ipat_call()が呼び出されました。またはipat_config()で不正な値が設定されています。"

            Case 300
                メッセージ = "IPAT_LIB：IPAT制御エラー:受付時間外です。"

            Case 301
                メッセージ = "IPAT_LIB：IPAT制御エラー : 認証エラーです。"

            Case 302
                メッセージ = "IPAT_LIB：IPAT制御エラー : 該当レースがありません。"

            Case 303
                メッセージ = "IPAT_LIB：IPAT制御エラー : 該当データがありません。"

            Case 304
                メッセージ = "IPAT_LIB：IPAT制御エラー : セッション無効です。"

            Case 305
                メッセージ = "IPAT_LIB：IPAT制御エラー : 画面遷移無効です。"

            Case 306
                メッセージ = "IPAT_LIB：IPAT制御エラー : 購入限度額を超えました。"

            Case 307
                メッセージ = "IPAT_LIB：IPAT制御エラー : 取り消しまたは締め切りのため、全ての投票が受け付けられませんでした。"

            Case 900
                メッセージ = "IPAT_LIB：処理データファイルオープンエラー：ipat_call()呼び出しの際、データ種別がファイル指定で、そのファイルを正常に開くことができません。"

            Case 910
                メッセージ = "IPAT_LIB：結果用バッファ領域不足：ipat_call()呼び出しの際、結果データを返すためのバッファが領域不足で、結果を全て返すことができません。"

            Case 990
                メッセージ = "IPAT_LIB：IPAT通信エラー：インターネット通信異常などで正常にIPATの通信が行なえません。"

            Case 999

                メッセージ = "IPAT_LIB：致命的エラー"

            ' An unlisted code is echoed in the text. For example, 42 gives a message ending "コードは
            ' 42です。"
            Case Else
                メッセージ = "エラー情報がみつかりませんでした。　コードは " & エラーコード.ToString & "です。"
        End Select

        Return (メッセージ)

    End Function
    ''' <summary>
    ''' Pushes the four account values into the library through ipat_config and returns its code,
    ''' showing a message when that code is nonzero. FrmPAT calls it after saving, so the library
    ''' always gets the values just entered.
    ''' </summary>
    Public Function ConfigSet(ByVal INETID As String, ByVal Kanyu As String, _
                              ByVal Psw As String, ByVal Pars As String) As Integer
        Dim リターン As Integer = 0
        'INET ID
        Dim I As StringBuilder = New StringBuilder()
        'INET IDの文字列長を設定
        I.Capacity = INETID.Length
        I.Append(INETID)
        '加入者ID
        Dim K As StringBuilder = New StringBuilder()
        '加入者IDの設定
        K.Capacity = Kanyu.Length
        K.Append(Kanyu)
        '暗証番号（P-ARS）
        Dim P As StringBuilder = New StringBuilder()
        '暗証番号（P-ARS）
        P.Capacity = Psw.Length
        P.Append(Psw)
        '暗証番号（馬券購入（投票）用）
        Dim Pa As StringBuilder = New StringBuilder()
        '暗証番号（馬券購入（投票）用）
        Pa.Capacity = Pars.Length
        Pa.Append(Pars)

        'ConfigSetの引数にセットする値は、お客様の実環境のものを入れてください 
        リターン = ipat_config(I, K, P, Pa)

        If 0 <> リターン Then

            MsgBox(ErrProc(リターン), MsgBoxStyle.Exclamation)

        End If

        I = Nothing
        K = Nothing
        P = Nothing
        Pa = Nothing

        Return (リターン)

    End Function

    ''' <summary>
    ''' Requests the balance inquiry (740) in buffer mode and, on success, walks the returned XML.
    ''' On failure it shows the ErrProc message and does not parse the reply.
    ''' </summary>
    Public Sub ChkZan()

        Dim リターン As Integer
        Dim 処理データ As New StringBuilder(vbNullChar, 4096)
        Dim 結果データ As New StringBuilder(vbNullChar, 4096)
        Dim ログファイル名 As New StringBuilder(vbNullChar, 4096)
        Dim result As System.Xml.XmlTextReader

        'パラメーターログファイル名
        ログファイル名 = New StringBuilder("IPATLOGFILE.log")
        '残高照会処理の呼出をおこないXMLを入手します
        リターン = ipat_call(処理コード残高照会, データ種別バッファ指定, 処理データ, 結果データ, ログファイル名)

        If 0 <> リターン Then
            'xlmを返さない（エラー）場合
            MsgBox(ErrProc(リターン), MsgBoxStyle.Exclamation)
        Else
            'xmlデータ部分を取り出しデータを取得する
            ' ' で分けずにタグの上に一段階上のタグで括られているので Xml.XmlTextReaderをつかいます
            result = New Xml.XmlTextReader(New System.IO.StringReader(結果データ.ToString))
            ' With no resolver, DTDs or external entities named in the reply are not fetched.
            result.XmlResolver = Nothing

            ' A malformed reply raises an exception that ends the scan without a message. The
            ' reader is still closed afterwards.
            Try
                Do While result.Read
                    Select Case result.NodeType
                        Case XmlNodeType.Element
                            ' For each of the six balance elements, the extra Read moves onto the
                            ' element's text, and the loop's next Read carries on after it.
                            If result.LocalName = "total_buy_money" Then
                                result.Read()

                            ElseIf result.LocalName = "total_refund_money" Then
                                result.Read()

                            ElseIf result.LocalName = "day_buy_money" Then
                                result.Read()

                            ElseIf result.LocalName = "day_refund_money" Then
                                result.Read()

                            ElseIf result.LocalName = "buy_limit_money" Then
                                result.Read()

                            ElseIf result.LocalName = "buy_possible_count" Then
                                result.Read()

                            End If
                    End Select

                Loop
            Catch ex As Exception

            End Try

            result.Close()

        End If

    End Sub

End Module
