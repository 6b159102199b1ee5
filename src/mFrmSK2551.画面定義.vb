' Supplies the definition data for this form's screen items. subXML_NoFile places a built-in set
' of comma-separated rows in mXml画面定義 and saves them as XML. subXml_to_項目Data then splits the rows
' held in mXml画面定義 and copies them into the global item, check-box, radio-button and report-header
' arrays. subXml_to_項目Data reads those same properties, so mXml画面定義 must be filled first, either
' from the file or by subXML_NoFile. Every row is positional: each value is picked out by its
' fixed field index.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml.Serialization
Imports System.Text

Partial Public Class mFrmSK2551
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Fills every property of mXml画面定義 with default rows and then saves the whole object.
    ''' Afterwards the file exists and mXml画面定義 is ready for subXml_to_項目Data.
    ''' </summary>
    Private Sub subXML_NoFile()

        '0000000001111111111222222222233333333334444
        '1234567890123456789012345678901234567890123
        'データがない場合、規定データを設定
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"

        ' Title row, which is converted into index 0 of gudt項目Data; the screen title text sits in
        ' the Memo1 column.
        mXml画面定義.Xmlタイトル = "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,ﾙｰﾃｨﾝｸﾞ別売上構成比(Ｃ)                                        ,                  ,"
        ' Each item row keeps the same 19 fields, plus one empty field after the trailing comma.
        ' For 店舗, InitFrom/InitTo give 0 to 99999 and NnsMaxByte gives 5, which matches the five
        ' digits of 99999 and the range in the Memo1 prompt. The padding spaces are part of the
        ' text.
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:   ,0010,003,0220,0110,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0000,000,0220,0160,0000,0000,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,在庫基準日*:   ,0001,001,0220,0360,0006,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000088888888,0000000007,00000000,基準日付を設定してください。                                   ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0215,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0220,0265,0000,0000,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,アイテム*:     ,0010,006,0220,0160,0002,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0000,007,0220,0386,0000,0000,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,メーカー*: ,0000,008,0220,0365,0000,0000,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0220,0415,0000,0000,0101,00001,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,得意先*:     ,0000,012,0220,0554,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000000,0000000999999,0000000005,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0498,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        ' Unlike the other rows, this one sets InitFrom 70 and InitTo 90 with a width of 2, and
        ' its NoteContents is only full-width spaces.
        mXml画面定義.Xml委託 = "Dummy,ランク設定 :   ,0000,019,0220,0480,0000,0000,0999,00001,0001,　　                  ,000000001,0000000000070,0000000000090,0000000002,00000000,ＡＢランクの累積構成比を設定してください。　             　　　,                  ,"
        mXml画面定義.Xmlレポート = "Dummy,レポート : ,0000,015,0220,0520,0000,0000,0999,00001,0001,レポート　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レポート番号を設定してください。　０－９９９９  　　       ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0430,0000,0000,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
        ' Here InitFrom is blank and InitTo is a run of letters rather than digits, so this row's
        ' bounds are text, not numbers.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0000,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        ' Key 021 repeats across 品番, カラー, サイズ and 季節, and 001 repeats across the date rows, so Key
        ' values are not unique in these defaults.
        mXml画面定義.Xmlカラー = "Dummy,カラー*: 　　,0000,021,0220,0436,0000,0000,1308,00001,0000,カラー　　            ,000000001,0000000000000,0000000000999,0000000003,00000001,カラー番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　　,0000,021,0220,0486,0000,0000,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,シーズン*: 　　,0010,021,0220,0235,0004,0001,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000009999,0000000001,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"
        mXml画面定義.Xml年月日 = "Dummy,店頭投入日*: ,0001,001,0220,0210,0003,0001,0900,00001,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,仕入対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,売上期間*: ,0001,001,0220,0310,0005,0001,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"

        ' Check-box row layout: field 1 is the flag and field 2 the group-box caption. Fields 3–6
        ' are X, Y, width and height. Fields 7–38 are eight groups of enabled flag, X, Y and
        ' caption. Unused boxes still need all four fields, here flag 0 with captions box3 to
        ' box8. The radio rows that follow use exactly the same 39-field layout.
        mXml画面定義.Xmlチェック1 = "Dummy,0,プリント店舗,220,430,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"

        'Dummy-02
        mXml画面定義.Xmlラジオ1 = "　Dummy,0,縦軸項目　　,820,100,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"
        'Dummy-03
        mXml画面定義.Xmlラジオ2 = "　Dummy,0,期間指定    ,010,100,200,300,1,040,040,日 次   ,1,040,080,週      ,1,040,120,月　次  ,1,040,160,４半期  ,1,040,200,年　次  ,1,040,240,期間指定        ,0,588,014,box7,0,588,014,box8,"
        'Dummy-04
        mXml画面定義.Xmlラジオ3 = "　Dummy,0,横軸項目    ,820,360,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"
        ' Report header rows: after field 0, each field is one column caption, and empty fields
        ' stand for unused columns. They are split on commas like the other rows and passed to
        ' sub帳票ヘッダー項目定義変換処理.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,TOTAL,65 U/Select,60 OEM,12 ORG/Ⅰ,13 ORG/Ⅱ,45 Va/select,90 Repert,97 Outlet/J,98 Outlet/K,その他,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,実売上,全売構,縦構成,粗利率,,オフ率,横構成,在庫上,在回転,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,アイテム,名称,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        ' The printer row is a single value, not a comma list; subXml_to_項目Data copies it straight
        ' into gstrPrinterNm without splitting.
        mXml画面定義.Xmlプリンター = ""

        '1.Writeする
        Dim sw As StreamWriter
        ' False makes the writer overwrite any existing file rather than append to it. Shift_JIS
        ' sets the encoding used for the Japanese text in the saved XML.
        sw = New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        ' The object is saved exactly as it stands, so every property must be assigned before this
        ' call.
        serializer.Serialize(sw, mXml画面定義)
        ' Closing flushes the buffered XML to disk; without it the file can be left empty or cut
        ' short.
        sw.Close()

    End Sub

    ''' <summary>
    ''' Splits each stored row on commas and hands the field array, with a target index constant, to
    ''' the matching converter. The title row goes to index 0 and the item rows to their C_
    ''' constants. Check boxes, radio groups and report headers follow, then the printer name and
    ''' the command string from mstrCommand.
    ''' </summary>
    Private Sub subXml_to_項目Data()

        ' Reused for every row; each Split replaces it with a new array.
        Dim strData() As String

        ' Set directly on index 0, the same slot the title row below is converted into.
        gudt項目Data(0).mintHome = 14

        ' Split does no quote handling. A comma inside a caption or prompt would shift every later
        ' field and throw off the fixed indexes the converters rely on.
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        sub各項目定義変換処理(strData, 0)

        strData = Split(mXml画面定義.Xml店舗, ",")
        sub各項目定義変換処理(strData, C_店舗)

        strData = Split(mXml画面定義.Xml年月, ",")
        sub各項目定義変換処理(strData, C_年月)

        strData = Split(mXml画面定義.Xml日付, ",")
        sub各項目定義変換処理(strData, C_日付)

        strData = Split(mXml画面定義.Xml大分類, ",")
        sub各項目定義変換処理(strData, C_大分)

        strData = Split(mXml画面定義.Xml分類, ",")
        sub各項目定義変換処理(strData, C_分類)

        strData = Split(mXml画面定義.Xml部門, ",")
        sub各項目定義変換処理(strData, C_部門)

        strData = Split(mXml画面定義.Xml仕入先, ",")
        sub各項目定義変換処理(strData, C_仕入先)

        strData = Split(mXml画面定義.Xmlメーカー, ",")
        sub各項目定義変換処理(strData, C_メーカー)

        strData = Split(mXml画面定義.Xml商品, ",")
        sub各項目定義変換処理(strData, C_商品)


        strData = Split(mXml画面定義.Xml得意先, ",")
        sub各項目定義変換処理(strData, C_得意先)

        strData = Split(mXml画面定義.Xml担当者, ",")
        sub各項目定義変換処理(strData, C_担当者)

        strData = Split(mXml画面定義.Xmlクラス, ",")
        sub各項目定義変換処理(strData, C_クラス)

        strData = Split(mXml画面定義.Xml委託, ",")
        sub各項目定義変換処理(strData, C_委託)

        strData = Split(mXml画面定義.Xmlレポート, ",")
        sub各項目定義変換処理(strData, C_レポート)

        strData = Split(mXml画面定義.Xmlレジ, ",")
        sub各項目定義変換処理(strData, C_レジ)

        strData = Split(mXml画面定義.Xml品番, ",")
        sub各項目定義変換処理(strData, C_品番)

        strData = Split(mXml画面定義.Xmlカラー, ",")
        sub各項目定義変換処理(strData, C_カラー)

        strData = Split(mXml画面定義.Xmlサイズ, ",")
        sub各項目定義変換処理(strData, C_サイズ)

        strData = Split(mXml画面定義.Xml季節, ",")
        sub各項目定義変換処理(strData, C_季節)

        strData = Split(mXml画面定義.Xml年月日, ",")
        sub各項目定義変換処理(strData, C_年月日)

        strData = Split(mXml画面定義.Xml年月日２, ",")
        sub各項目定義変換処理(strData, C_年月日２)

        strData = Split(mXml画面定義.Xml年月日３, ",")
        sub各項目定義変換処理(strData, C_年月日３)

        strData = Split(mXml画面定義.Xml年月日４, ",")
        sub各項目定義変換処理(strData, C_年月日４)

        'チェックボックス
        strData = Split(mXml画面定義.Xmlチェック1, ",")
        ' Check-box rows go to gudtチェックボックス項目Data at index C_チェック1 or C_チェック2.
        subチェックボックス定義変換処理(strData, C_チェック1)

        strData = Split(mXml画面定義.Xmlチェック2, ",")
        subチェックボックス定義変換処理(strData, C_チェック2)

        'ラジオボックス
        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        ' Radio rows go to gudtラジオボックス項目Data at the C_ラジオ index given.
        subラジオボックス定義変換処理(strData, C_ラジオ1)

        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        subラジオボックス定義変換処理(strData, C_ラジオ2)

        strData = Split(mXml画面定義.Xmlラジオ3, ",")
        subラジオボックス定義変換処理(strData, C_ラジオ3)

        '帳票ヘッダー
        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        ' The four header rows are converted in order A to D, into C_ヘッダー1 to C_ヘッダー4.
        sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー1)

        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー2)

        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー3)

        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー4)

        'プリンター
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        'Ｃｏｍｍａｎｄ
        strData = Split(mstrCommand, ",")
        ' The command string is split the same way but takes no target index, and it comes from
        ' mstrCommand rather than from the XML rows.
        subＣｏｍｍａｎｄ項目定義変換処理(strData)
    End Sub


    ''' <summary>
    ''' Copies one check-box row into gudtチェックボックス項目Data(intI). Fields are read by fixed index from
    ''' 1 to 38, so the array needs at least 39 elements or an IndexOutOfRangeException is raised.
    ''' Example with Xmlチェック1: flag 0, caption プリント店舗, group at (220,430) sized 590×62 ("062"
    ''' becomes 62). Box 1 is enabled at (152,24) named 個別店舗, box 2 is enabled at (388,24) named
    ''' 店舗合計, and boxes 3–8 are disabled.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        Dim intIdx As Integer

        intIdx = intI

        ' CInt parses the text, so leading zeros are accepted; a blank or non-numeric field throws
        ' InvalidCastException.
        gudtチェックボックス項目Data(intIdx).mintFlag = CInt(strData(1))                '有効/無効フラグ
        gudtチェックボックス項目Data(intIdx).mstrGbxNm = strData(2)               'グループボックス名称
        gudtチェックボックス項目Data(intIdx).mintLocationX = CInt(strData(3))               'グループボックスの位置ｘ座標
        gudtチェックボックス項目Data(intIdx).mintLocationY = CInt(strData(4))               'グループボックスの位置ｙ座標
        gudtチェックボックス項目Data(intIdx).mintSizeWidth = CInt(strData(5))               'グループボックスの幅
        gudtチェックボックス項目Data(intIdx).mintSizeHeight = CInt(strData(6))               'グループボックスの高さ

        ' CBool on the string "1" gives True and on "0" gives False, because VB converts a numeric
        ' string through its value.
        gudtチェックボックス項目Data(intIdx).mblnchkNm1Flag = CBool(strData(7))               'チェックボックス１有効/無効フラグ
        gudtチェックボックス項目Data(intIdx).mintchkNm1_X = CInt(strData(8))               'チェックボックス１位置X座標
        gudtチェックボックス項目Data(intIdx).mintchkNm1_Y = CInt(strData(9))               'チェックボックス１位置Y座標
        ' Trim removes outer padding from captions, including full-width spaces; the group-box
        ' caption at field 2 is stored untrimmed.
        gudtチェックボックス項目Data(intIdx).mstrchkNm1 = strData(10).Trim               'チェックボックス１名称

        gudtチェックボックス項目Data(intIdx).mblnchkNm2Flag = CBool(strData(11))              'チェックボックス２有効/無効フラグ
        gudtチェックボックス項目Data(intIdx).mintchkNm2_X = CInt(strData(12))              'チェックボックス２位置X座標
        gudtチェックボックス項目Data(intIdx).mintchkNm2_Y = CInt(strData(13))              'チェックボックス２位置Y座標
        gudtチェックボックス項目Data(intIdx).mstrchkNm2 = strData(14).Trim             'チェックボックス２名称

        gudtチェックボックス項目Data(intIdx).mblnchkNm3Flag = CBool(strData(15))              'チェックボックス３有効/無効フラグ
        gudtチェックボックス項目Data(intIdx).mintchkNm3_X = CInt(strData(16))              'チェックボックス３位置X座標
        gudtチェックボックス項目Data(intIdx).mintchkNm3_Y = CInt(strData(17))              'チェックボックス３位置Y座標
        gudtチェックボックス項目Data(intIdx).mstrchkNm3 = strData(18).Trim             'チェックボックス３名称

        gudtチェックボックス項目Data(intIdx).mblnchkNm4Flag = CBool(strData(19))              'チェックボックス４有効/無効フラグ
        gudtチェックボックス項目Data(intIdx).mintchkNm4_X = CInt(strData(20))              'チェックボックス４位置X座標
        gudtチェックボックス項目Data(intIdx).mintchkNm4_Y = CInt(strData(21))              'チェックボックス４位置Y座標
        gudtチェックボックス項目Data(intIdx).mstrchkNm4 = strData(22).Trim             'チェックボックス４名称

        gudtチェックボックス項目Data(intIdx).mblnchkNm5Flag = CBool(strData(23))              'チェックボックス５有効/無効フラグ
        gudtチェックボックス項目Data(intIdx).mintchkNm5_X = CInt(strData(24))              'チェックボックス５位置X座標
        gudtチェックボックス項目Data(intIdx).mintchkNm5_Y = CInt(strData(25))              'チェックボックス５位置Y座標
        gudtチェックボックス項目Data(intIdx).mstrchkNm5 = strData(26).Trim             'チェックボックス５名称

        gudtチェックボックス項目Data(intIdx).mblnchkNm6Flag = CBool(strData(27))              'チェックボックス６有効/無効フラグ
        gudtチェックボックス項目Data(intIdx).mintchkNm6_X = CInt(strData(28))              'チェックボックス６位置X座標
        gudtチェックボックス項目Data(intIdx).mintchkNm6_Y = CInt(strData(29))              'チェックボックス６位置Y座標
        gudtチェックボックス項目Data(intIdx).mstrchkNm6 = strData(30).Trim  'チェックボックス６名称

        gudtチェックボックス項目Data(intIdx).mblnchkNm7Flag = CBool(strData(31))              'チェックボックス７有効/無効フラグ
        gudtチェックボックス項目Data(intIdx).mintchkNm7_X = CInt(strData(32))              'チェックボックス７位置X座標
        gudtチェックボックス項目Data(intIdx).mintchkNm7_Y = CInt(strData(33))              'チェックボックス７位置Y座標
        gudtチェックボックス項目Data(intIdx).mstrchkNm7 = strData(34).Trim             'チェックボックス７名称

        gudtチェックボックス項目Data(intIdx).mblnchkNm8Flag = CBool(strData(35))              'チェックボックス８有効/無効フラグ
        gudtチェックボックス項目Data(intIdx).mintchkNm8_X = CInt(strData(36))              'チェックボックス８位置X座標
        gudtチェックボックス項目Data(intIdx).mintchkNm8_Y = CInt(strData(37))              'チェックボックス８位置Y座標
        ' Index 38 is the last field read. Anything beyond it, such as the empty field after the
        ' final comma, is ignored.
        gudtチェックボックス項目Data(intIdx).mstrchkNm8 = strData(38).Trim              'チェックボックス８名称

    End Sub

    ''' <summary>
    ''' Uses the same field layout and conversions as subチェックボックス定義変換処理, writing to
    ''' gudtラジオボックス項目Data(intI). Example with Xmlラジオ2: group 期間指定, trailing spaces kept, at (10,100)
    ''' sized 200×300. Buttons 1–6 are enabled at X 40 and Y 40, 80, …, 240, captioned 日 次 through
    ''' 期間指定. Buttons 7 and 8 are disabled.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        Dim intIdx As Integer

        intIdx = intI

        gudtラジオボックス項目Data(intIdx).mintFlag = CInt(strData(1))                '有効/無効フラグ
        ' Not trimmed, so the padding in the row stays in the group caption.
        gudtラジオボックス項目Data(intIdx).mstrGbxNm = strData(2)               'グループボックス名称
        gudtラジオボックス項目Data(intIdx).mintLocationX = CInt(strData(3))               'グループボックスの位置ｘ座標
        gudtラジオボックス項目Data(intIdx).mintLocationY = CInt(strData(4))               'グループボックスの位置ｙ座標
        gudtラジオボックス項目Data(intIdx).mintSizeWidth = CInt(strData(5))               'グループボックスの幅
        gudtラジオボックス項目Data(intIdx).mintSizeHeight = CInt(strData(6))               'グループボックスの高さ

        gudtラジオボックス項目Data(intIdx).mblnchkNm1Flag = CBool(strData(7))               'ラジオボタン１有効/無効フラグ
        gudtラジオボックス項目Data(intIdx).mintchkNm1_X = CInt(strData(8))               'ラジオボタン１位置X座標
        gudtラジオボックス項目Data(intIdx).mintchkNm1_Y = CInt(strData(9))               'ラジオボタン１位置Y座標
        ' Trim removes only outer padding, so inner spaces such as the one in 日 次 remain in the
        ' caption.
        gudtラジオボックス項目Data(intIdx).mstrchkNm1 = strData(10).Trim               'ラジオボタン１名称

        gudtラジオボックス項目Data(intIdx).mblnchkNm2Flag = CBool(strData(11))              'ラジオボタン２有効/無効フラグ
        gudtラジオボックス項目Data(intIdx).mintchkNm2_X = CInt(strData(12))              'ラジオボタン２位置X座標
        gudtラジオボックス項目Data(intIdx).mintchkNm2_Y = CInt(strData(13))              'ラジオボタン２位置Y座標
        gudtラジオボックス項目Data(intIdx).mstrchkNm2 = strData(14).Trim             'ラジオボタン２名称

        gudtラジオボックス項目Data(intIdx).mblnchkNm3Flag = CBool(strData(15))              'ラジオボタン３有効/無効フラグ
        gudtラジオボックス項目Data(intIdx).mintchkNm3_X = CInt(strData(16))              'ラジオボタン３位置X座標
        gudtラジオボックス項目Data(intIdx).mintchkNm3_Y = CInt(strData(17))              'ラジオボタン３位置Y座標
        gudtラジオボックス項目Data(intIdx).mstrchkNm3 = strData(18).Trim             'ラジオボタン３名称

        gudtラジオボックス項目Data(intIdx).mblnchkNm4Flag = CBool(strData(19))              'ラジオボタン４有効/無効フラグ
        gudtラジオボックス項目Data(intIdx).mintchkNm4_X = CInt(strData(20))              'ラジオボタン４位置X座標
        gudtラジオボックス項目Data(intIdx).mintchkNm4_Y = CInt(strData(21))              'ラジオボタン４位置Y座標
        gudtラジオボックス項目Data(intIdx).mstrchkNm4 = strData(22).Trim             'ラジオボタン４名称

        gudtラジオボックス項目Data(intIdx).mblnchkNm5Flag = CBool(strData(23))              'ラジオボタン５有効/無効フラグ
        gudtラジオボックス項目Data(intIdx).mintchkNm5_X = CInt(strData(24))              'ラジオボタン５位置X座標
        gudtラジオボックス項目Data(intIdx).mintchkNm5_Y = CInt(strData(25))              'ラジオボタン５位置Y座標
        gudtラジオボックス項目Data(intIdx).mstrchkNm5 = strData(26).Trim             'ラジオボタン５名称

        gudtラジオボックス項目Data(intIdx).mblnchkNm6Flag = CBool(strData(27))              'ラジオボタン６有効/無効フラグ
        gudtラジオボックス項目Data(intIdx).mintchkNm6_X = CInt(strData(28))              'ラジオボタン６位置X座標
        gudtラジオボックス項目Data(intIdx).mintchkNm6_Y = CInt(strData(29))              'ラジオボタン６位置Y座標
        gudtラジオボックス項目Data(intIdx).mstrchkNm6 = strData(30).Trim  'ラジオボタン６名称

        gudtラジオボックス項目Data(intIdx).mblnchkNm7Flag = CBool(strData(31))              'ラジオボタン７有効/無効フラグ
        gudtラジオボックス項目Data(intIdx).mintchkNm7_X = CInt(strData(32))              'ラジオボタン７位置X座標
        gudtラジオボックス項目Data(intIdx).mintchkNm7_Y = CInt(strData(33))              'ラジオボタン７位置Y座標
        gudtラジオボックス項目Data(intIdx).mstrchkNm7 = strData(34).Trim             'ラジオボタン７名称

        gudtラジオボックス項目Data(intIdx).mblnchkNm8Flag = CBool(strData(35))              'ラジオボタン８有効/無効フラグ
        gudtラジオボックス項目Data(intIdx).mintchkNm8_X = CInt(strData(36))              'ラジオボタン８位置X座標
        gudtラジオボックス項目Data(intIdx).mintchkNm8_Y = CInt(strData(37))              'ラジオボタン８位置Y座標
        ' As with check boxes, field 38 is the last one read; rows with fewer than eight buttons
        ' still need fields 35–38.
        gudtラジオボックス項目Data(intIdx).mstrchkNm8 = strData(38).Trim              'ラジオボタン８名称

    End Sub


End Class
