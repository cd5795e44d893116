' Builds a default screen definition, writes it to the definition file, and unpacks the
' definition's comma-separated strings into the form's item, checkbox, radio-box and report-header
' tables. Each definition string starts with a placeholder at element 0 and ends with a comma, so
' after Split the real fields start at index 1 and the last element is empty. subXml_to_項目Data
' reads mXml画面定義 in a fixed order and passes each split string, with its target slot number, to a
' converter. It then copies the printer name and splits mstrCommand. The checkbox and radio
' converters share one layout: six group-box fields, then eight four-field blocks of flag, X, Y
' and caption.
Imports System.IO
Imports System.Xml.Serialization

Partial Public Class mFrmBRITENO
    Inherits System.Windows.Forms.Form

    ' *********************************************************************
    '   処理概要     : 設定ファイルを作成する
    ' *********************************************************************
    Private Sub subXML_NoFile()
        'XMLファイルがないため。新規にパラメータを作成する。
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        ' Item strings follow the column order named in Xml名称: Name, Flag, Key, PosX, PosY, Inde,
        ' Tabs, Home, Order, Note, NoteContents, ToTxtFlag, InitFrom, InitTo, NnsMaxByte,
        ' CopyFlag, Memo1, Meno2. The title entry leaves Name blank and puts its heading text in
        ' the Memo1 column.
        mXml画面定義.Xmlタイトル = "Dummy,           ,0000,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,部 門 年 間 実 績 表                                    　   ,                  ,"

        ' Read against the Xml名称 columns, this gives Flag 1, Key 3, PosX 220, PosY 110, Home 3,
        ' InitFrom 0, InitTo 99999 and NnsMaxByte 5. That range matches the 0–99999 stated in its
        ' own prompt text.
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:   ,0001,003,0220,0110,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        ' 年月 and 日付 share PosY 160. 年月 allows InitTo 999999 with NnsMaxByte 8, while 日付 allows
        ' 88888888 with NnsMaxByte 10.
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0000,000,0220,0160,0000,0000,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,基準日付*:     ,0001,001,0220,0160,0002,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000088888888,0000000010,00000000,基準日付を設定してください。                                   ,                  ,"

        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0265,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0220,0265,0000,0000,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,部門*:      　 ,0001,006,0220,0215,0003,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0000,007,0220,0386,0000,0000,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,メーカー*: ,0000,008,0220,0365,0000,0000,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0220,0415,0000,0000,0101,00001,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,得意先*:     ,0000,012,0220,0554,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000000,0000000999999,0000000005,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0215,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        ' This entry has a nonzero lower bound, InitFrom 70 and InitTo 90, with NnsMaxByte 2 and
        ' Note 1. Every other numeric entry here starts at 0.
        mXml画面定義.Xml委託 = "Dummy,ランク設定 :   ,0000,019,0220,0480,0000,0000,0999,00001,0001,　　                  ,000000001,0000000000070,0000000000090,0000000002,00000000,ＡＢランクの累積構成比を設定してください。　             　　　,                  ,"

        mXml画面定義.Xmlレポート = "Dummy,レポート : ,0000,015,0220,0215,0000,0000,0999,00001,0000,レポート　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レポート番号を設定してください。　０－９９９９  　　       ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0430,0000,0000,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
        ' 品番 is the only entry whose InitFrom is blank and whose InitTo is letters rather than
        ' digits. Its byte limit is 15.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0000,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        ' カラー, サイズ and シーズン reuse Key 021, the same key as 品番. They differ in Home, PosY and their
        ' numeric ranges.
        mXml画面定義.Xmlカラー = "Dummy,カラー*: 　　,0000,021,0220,0436,0000,0000,1308,00001,0000,カラー　　            ,000000001,0000000000000,0000000000999,0000000003,00000001,カラー番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　　,0000,021,0220,0486,0000,0000,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,シーズン*: 　　,0000,021,0220,0160,0000,0000,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000000009,0000000001,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"

        ' All four date-range entries use Key 001, the same key as 日付. They differ mainly in PosY:
        ' 215, 265, 486 and 536.
        mXml画面定義.Xml年月日 = "Dummy,  仕入期間*: ,0000,001,0220,0215,0000,0000,0900,00001,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,仕入対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,売上期間*: ,0000,001,0220,0265,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"


        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"



        ' Checkbox strings have their own layout. After Dummy come Flag, the group caption, X, Y,
        ' width and height, then eight blocks of flag, X, Y and caption, all read by
        ' subチェックボックス定義変換処理. Here blocks 1 and 2 have flag 2, so both boxes are marked checked.
        mXml画面定義.Xmlチェック1 = "Dummy,1,プリント店舗,220,430,590,062,2,152,024,個別店舗,2,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
        ' Only block 1 has flag 2, so only that box is marked checked. Blocks with flag 0 get a
        ' False flag.
        mXml画面定義.Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"

        ' Radio strings use the checkbox layout. Element 0 begins with a full-width space, which
        ' has no effect because index 0 is never read. All eight flags are 1, so the radio
        ' converter marks no button as selected.
        mXml画面定義.Xmlラジオ1 = "　Dummy,0,縦軸項目　　,820,100,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"
        ' Blocks 7 and 8 have flag 0, so only the first six options get a True flag.
        mXml画面定義.Xmlラジオ2 = "　Dummy,0,期間指定    ,010,100,200,300,1,040,040,日 次   ,1,040,080,週      ,1,040,120,月　次  ,1,040,160,４半期  ,1,040,200,年　次  ,1,040,240,期間指定        ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlラジオ3 = "　Dummy,0,横軸項目    ,820,360,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"

        'データグリッドのヘッダー項目定義
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,売上予算,売上実績,昨年売上,売上昨対,仕入予算,仕入実績,昨年仕入,仕入昨対,客数実績,昨年客数,客数昨対,粗利実績,昨年粗利,粗利昨対,,,,,,,,,,,,,,,,,,,,,,"
        ' Header rows B–D are mostly blank columns. Each row is passed as a whole to
        ' sub帳票ヘッダー項目定義変換処理 under its slot number.
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,店舗,店舗名称,部門,部門名称,        ,        ,      ,      ,        ,        ,      ,      ,        ,        ,      ,      ,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,全店舗合計,店舗合計,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"


        ' The default printer name is empty. subXml_to_項目Data copies it as-is into gstrPrinterNm.
        mXml画面定義.Xmlプリンター = ""

        ' False makes StreamWriter overwrite an existing file instead of appending to it.
        ' Shift_JIS sets the encoding written to disk.
        Dim sw As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        ' The whole mXml画面定義 object is written, so the default strings above become the file's
        ' contents.
        serializer.Serialize(sw, mXml画面定義)
        ' Closing flushes the buffered text to the file. Without this step the file can be left
        ' incomplete.
        sw.Close()

    End Sub

    ' *********************************************************************
    '   処理概要     : XML項目定義からグリッド項目へコピーする
    ' *********************************************************************
    Private Sub subXml_to_項目Data()
        '************************************************************
        '* 定義名 : 項目定義
        '* 名前 : 'Ｘｍｌ名称からグリッド項目へコピーする
        '************************************************************
        Dim Col() As String

        ' Slot 0 gets Home 14 just before the title string is converted into that same slot.
        gudt項目Data(0).mintHome = 14

        ' Split keeps Dummy at index 0 and yields an empty last element from the trailing comma.
        ' The converter therefore reads fields from index 1.
        Col = Split(mXml画面定義.Xmlタイトル, ",")
        Call sub各項目定義変換処理(Col, 0)       'タイトル

        ' The slot number passed with each string is the only link between a definition and its
        ' gudt項目Data entry. Reordering or renumbering these calls changes which entry receives
        ' which settings.
        Col = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(Col, 1)       '店舗
        Col = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(Col, 2)       '年月
        Col = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(Col, 3)       '日付
        Col = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(Col, 4)       '大分類
        Col = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(Col, 5)       '分類
        Col = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(Col, 6)       '部門
        Col = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(Col, 7)       '仕入先
        Col = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(Col, 8)       'メーカー
        Col = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(Col, 9)       '商品
        Col = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(Col, 10)       '得意先

        Col = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(Col, 11)       '担当者
        Col = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(Col, 12)       'クラス


        Col = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(Col, 13)       '委託
        Col = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(Col, 14)       'レポート
        Col = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(Col, 15)       'レジ


        Col = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(Col, 16)       '品番
        Col = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(Col, 17)       'カラー
        Col = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(Col, 18)       'サイズ
        Col = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(Col, 19)       '季節
        Col = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(Col, 20)       '年月日
        Col = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(Col, 21)       '年月日２

        Col = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(Col, 22)       '年月日３
        Col = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(Col, 23)       '年月日４

        '************************************************************
        '* 定義名 : チェックボックス項目定義
        '* 名前 : Ｘｍｌ名称からチェックボックス項目へコピーする
        '************************************************************
        Col = Split(mXml画面定義.Xmlチェック1, ",")
        ' Checkbox, radio and header tables are filled from slot 1 upward. The number passed
        ' selects the table entry, not a position within the string.
        Call subチェックボックス定義変換処理(Col, 1)       'チェック1
        Col = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(Col, 2)       'チェック2

        '************************************************************
        '* 定義名 : ラジオボックス項目定義
        '* 名前 : Ｘｍｌ名称からラジオボックス項目へコピーする
        '************************************************************
        Col = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(Col, 1)       'ラジオ1
        Col = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(Col, 2)       'ラジオ2
        Col = Split(mXml画面定義.Xmlラジオ3, ",")
        Call subラジオボックス定義変換処理(Col, 3)       'ラジオ3

        '************************************************************
        '* 定義名 : 帳票ヘッダー項目定義
        '* 名前 : Ｘｍｌ名称から帳票ヘッダー項目へコピーする
        '************************************************************
        Col = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        Call sub帳票ヘッダー項目定義変換処理(Col, 1)       'データグリッドのヘッダー項目定義
        Col = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(Col, 2)       'データグリッドのヘッダー項目定義
        Col = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(Col, 3)       'データグリッドのヘッダー項目定義
        Col = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(Col, 4)       'データグリッドのヘッダー項目定義


        ' The printer name is copied exactly as stored; the default file leaves it empty.
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        ' mstrCommand is split on commas like the definitions and converted last, after every
        ' table above has been filled.
        Col = Split(mstrCommand, ",")
        Call subＣｏｍｍａｎｄ項目定義変換処理(Col)

    End Sub

    ' *********************************************************************
    '   処理概要     : XML項目定義からチェックボックスへコピーする
    ' *********************************************************************
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        ' strData must hold at least 39 elements (indices 0–38), with numeric text at every flag,
        ' position and size index. A shorter array or non-numeric text raises an exception from
        ' the indexing or from CInt/CBool.
        With gudtチェックボックス項目Data(intI)
            .mintFlag = CInt(strData(1))     '検索対象
            ' The group caption is stored untrimmed, unlike the eight box captions below.
            .mstrGbxNm = strData(2)            '項目名
            .mintLocationX = CInt(strData(3))     '初期移動項目
            .mintLocationY = CInt(strData(4))
            .mintSizeWidth = CInt(strData(5))
            .mintSizeHeight = CInt(strData(6))
            ' CBool on the flag text gives False for 0 and True for any other number, so flags 1
            ' and 2 both enable the box. A flag of 2 also marks it checked further down.
            .mblnchkNm1Flag = CBool(strData(7))      '項目名
            .mintchkNm1_X = CInt(strData(8))     '初期移動項目
            .mintchkNm1_Y = CInt(strData(9))
            ' Captions are trimmed because the strings pad them with spaces; for example "box6"
            ' followed by spaces becomes box6.
            .mstrchkNm1 = Trim(strData(10))            '項目名
            .mblnchkNm2Flag = CBool(strData(11))     '項目名
            .mintchkNm2_X = CInt(strData(12))     '初期移動項目
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = Trim(strData(14))            '項目名
            .mblnchkNm3Flag = CBool(strData(15))     '項目名
            .mintchkNm3_X = CInt(strData(16))     '初期移動項目
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = Trim(strData(18))            '項目名
            .mblnchkNm4Flag = CBool(strData(19))     '項目名
            .mintchkNm4_X = CInt(strData(20))     '初期移動項目
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = Trim(strData(22))            '項目名
            .mblnchkNm5Flag = CBool(strData(23))     '項目名
            .mintchkNm5_X = CInt(strData(24))     '初期移動項目
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = Trim(strData(26))            '項目名
            .mblnchkNm6Flag = CBool(strData(27))     '項目名
            .mintchkNm6_X = CInt(strData(28))     '初期移動項目
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = Trim(strData(30))            '項目名
            .mblnchkNm7Flag = CBool(strData(31))     '項目名
            .mintchkNm7_X = CInt(strData(32))     '初期移動項目
            .mintchkNm7_Y = CInt(strData(33))
            .mstrchkNm7 = Trim(strData(34))            '項目名
            .mblnchkNm8Flag = CBool(strData(35))     '項目名
            .mintchkNm8_X = CInt(strData(36))     '初期移動項目
            .mintchkNm8_Y = CInt(strData(37))
            .mstrchkNm8 = Trim(strData(38))            '項目名
            ' Each block is tested on its own, so any number of boxes can start checked. With
            ' Xmlチェック1, indices 7 and 11 hold 2, so boxes 1 and 2 are marked. These tests only
            ' ever set True, so a block without 2 leaves its _Chk value unchanged.
            If CInt(strData(7)) = 2 Then
                .mblnchkNm1_Chk = True     '項目名
            End If
            If CInt(strData(11)) = 2 Then
                .mblnchkNm2_Chk = True     '項目名
            End If
            If CInt(strData(15)) = 2 Then
                .mblnchkNm3_Chk = True     '項目名
            End If
            If CInt(strData(19)) = 2 Then
                .mblnchkNm4_Chk = True     '項目名
            End If
            If CInt(strData(23)) = 2 Then
                .mblnchkNm5_Chk = True     '項目名
            End If
            If CInt(strData(27)) = 2 Then
                .mblnchkNm6_Chk = True     '項目名
            End If
            If CInt(strData(31)) = 2 Then
                .mblnchkNm7_Chk = True     '項目名
            End If
            If CInt(strData(35)) = 2 Then
                .mblnchkNm8_Chk = True     '項目名
            End If
        End With
    End Sub

    ''' <summary>
    ''' Uses the same 39-element layout and the same field conversions as the checkbox routine. Only
    ''' the checked-state step at the end differs.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudtラジオボックス項目Data(intI)
            .mintFlag = CInt(strData(1))     '検索対象
            .mstrGbxNm = strData(2)            '項目名
            .mintLocationX = CInt(strData(3))     '初期移動項目
            .mintLocationY = CInt(strData(4))
            .mintSizeWidth = CInt(strData(5))
            .mintSizeHeight = CInt(strData(6))
            .mblnchkNm1Flag = CBool(strData(7))      '項目名
            .mintchkNm1_X = CInt(strData(8))     '初期移動項目
            .mintchkNm1_Y = CInt(strData(9))
            .mstrchkNm1 = Trim(strData(10))            '項目名
            .mblnchkNm2Flag = CBool(strData(11))     '項目名
            .mintchkNm2_X = CInt(strData(12))     '初期移動項目
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = Trim(strData(14))            '項目名
            .mblnchkNm3Flag = CBool(strData(15))     '項目名
            .mintchkNm3_X = CInt(strData(16))     '初期移動項目
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = Trim(strData(18))            '項目名
            .mblnchkNm4Flag = CBool(strData(19))     '項目名
            .mintchkNm4_X = CInt(strData(20))     '初期移動項目
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = Trim(strData(22))            '項目名
            .mblnchkNm5Flag = CBool(strData(23))     '項目名
            .mintchkNm5_X = CInt(strData(24))     '初期移動項目
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = Trim(strData(26))            '項目名
            .mblnchkNm6Flag = CBool(strData(27))     '項目名
            .mintchkNm6_X = CInt(strData(28))     '初期移動項目
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = Trim(strData(30))            '項目名
            .mblnchkNm7Flag = CBool(strData(31))     '項目名
            .mintchkNm7_X = CInt(strData(32))     '初期移動項目
            .mintchkNm7_Y = CInt(strData(33))
            .mstrchkNm7 = Trim(strData(34))            '項目名
            .mblnchkNm8Flag = CBool(strData(35))     '項目名
            .mintchkNm8_X = CInt(strData(36))     '初期移動項目
            .mintchkNm8_Y = CInt(strData(37))
            .mstrchkNm8 = Trim(strData(38))            '項目名
            ' ElseIf stops at the first block whose flag is 2, so at most one button in the group
            ' is marked. For flags 1, 2, 2 only button 2 is set; with the default radio strings,
            ' where every flag is 1, none is set here.
            If CInt(strData(7)) = 2 Then
                .mblnchkNm1_Chk = True     '項目名
            ElseIf CInt(strData(11)) = 2 Then
                .mblnchkNm2_Chk = True     '項目名
            ElseIf CInt(strData(15)) = 2 Then
                .mblnchkNm3_Chk = True     '項目名
            ElseIf CInt(strData(19)) = 2 Then
                .mblnchkNm4_Chk = True     '項目名
            ElseIf CInt(strData(23)) = 2 Then
                .mblnchkNm5_Chk = True     '項目名
            ElseIf CInt(strData(27)) = 2 Then
                .mblnchkNm6_Chk = True     '項目名
            ElseIf CInt(strData(31)) = 2 Then
                .mblnchkNm7_Chk = True     '項目名
            ElseIf CInt(strData(35)) = 2 Then
                .mblnchkNm8_Chk = True     '項目名
            End If
        End With
    End Sub

End Class
