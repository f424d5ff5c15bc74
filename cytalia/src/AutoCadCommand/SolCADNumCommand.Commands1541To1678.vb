' Registers the numbered AutoCAD commands 1541 through 1678 with one handler each, and flags every
' one with UsePickSet so that objects selected before the command is typed are still available to
' it. Each handler forwards its own command number, as a string, to SolLayerChange, and that
' number is the only data passed from AutoCAD to the shared routine. No handler keeps state or
' runs any step before or after that call. For example, typing 1557 at the command line runs
' SolNumberCommand1557, which calls SolLayerChange("1557"). Option Strict Off allows late binding
' and implicit narrowing conversions in this file, while Option Explicit On still requires every
' variable to be declared.
Option Strict Off
Option Explicit On

Imports TTTT
Imports System.Windows.Forms
Imports ATTRIB_TEXTMASK
Imports AutoCad
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports com
Imports Remix.Data

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    'データ作成（param.mdb) noparam=wait
    <CommandMethod("1541", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1541()

        ' AutoCAD finds the command by the name in the CommandMethod attribute, not by the method
        ' name, so renaming this Sub leaves the typed command 1541 unchanged. If the number ever
        ' changes, the literal passed here has to be edited separately.
        SolLayerChange("1541")
    End Sub

    'データ作成（param.mdb) noparam=wait
    <CommandMethod("1542", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1542()

        ' Shares its description with 1541, so the only difference between the two handlers is the
        ' number each one forwards, "1542" here.
        SolLayerChange("1542")
    End Sub

    'レイヤ色名の変換 noparam=wait
    <CommandMethod("1543", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1543()

        ' No Modal or Transparent flag is given, so the command runs modally and cannot be started
        ' transparently from inside another running command.
        SolLayerChange("1543")
    End Sub

    'EPS転換
    <CommandMethod("1544", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1544()

        ' Because of UsePickSet, a selection made before typing 1544 is not cleared when the
        ' command starts, and the editor's implied selection can still read it while
        ' SolLayerChange runs.
        SolLayerChange("1544")
    End Sub

    '経過時間用データ作成（msu.mdb) noparam=wait dlflag
    <CommandMethod("1545", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1545()

        ' The handler is an instance method, so AutoCAD creates a SolCADNumCommand instance per
        ' document the first time a command is used there. Any instance fields of this class are
        ' therefore kept separately for each open drawing.
        SolLayerChange("1545")
    End Sub

    '小物部品用ブロック作成
    <CommandMethod("1546", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1546()

        ' There is no Try block, so any exception raised inside SolLayerChange("1546") goes
        ' straight back to AutoCAD's command processor.
        SolLayerChange("1546")
    End Sub

    '突足場データ作成別ファイルExportインポート PRGFOLDER=ACAD=maindir\Program\目的図書および社内規定集
    <CommandMethod("1547", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1547()

        ' The folder setting after the description is comment text only and reaches no code here;
        ' the handler passes just "1547".
        SolLayerChange("1547")
    End Sub

    '１レイヤ複数色変換 noparam=yellow
    <CommandMethod("1548", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1548()

        ' The noparam value in the description differs from the wait entries nearby, but the call
        ' has the same form, and only the number "1548" changes.
        SolLayerChange("1548")
    End Sub

    '図番にアンパサンド(&)を含むものを１Aに変換するコマンド    noparam=wait
    <CommandMethod("1549", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1549()

        ' The ampersand rule in the description is not applied here; the handler only forwards
        ' "1549".
        SolLayerChange("1549")
    End Sub

    '図面共通子ブロック設置
    <CommandMethod("1550", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1550()

        ' Shares its description with command 1559, and the two commands are told apart only by
        ' the number each forwards.
        SolLayerChange("1550")
    End Sub

    '部品（バル）属性書込
    <CommandMethod("1551", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1551()

        SolLayerChange("1551")
    End Sub

    '部品（バル）図番設定
    <CommandMethod("1552", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1552()

        ' Sits next to 1551 under a related parts description, but the two are independent
        ' commands with nothing here that chains them.
        SolLayerChange("1552")
    End Sub

    '油圧機器
    <CommandMethod("1553", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1553()

        SolLayerChange("1553")
    End Sub

    '水道パレット生成
    <CommandMethod("1554", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1554()

        SolLayerChange("1554")
    End Sub

    '電気パレット生成
    <CommandMethod("1555", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1555()

        ' Like 1554 just above, this palette command differs from it only in the forwarded string.
        SolLayerChange("1555")
    End Sub

    '部品表頭部図面番号項目座標調整
    <CommandMethod("1556", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1556()

        SolLayerChange("1556")
    End Sub

    '部品表頭部内容書込
    <CommandMethod("1557", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1557()

        ' One of three parts-list header commands (1556, 1557, 1565). Each is run on its own, and
        ' nothing here enforces an order between them.
        SolLayerChange("1557")
    End Sub

    '立面図の小ブロック検索
    <CommandMethod("1558", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1558()

        SolLayerChange("1558")
    End Sub

    '図面共通子ブロック設置
    <CommandMethod("1559", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1559()

        ' Has the same description as 1550 but forwards "1559", so anything that separates the two
        ' commands depends entirely on that string.
        SolLayerChange("1559")
    End Sub

    '子ブロックの属性を付与するための設定 noparam=bloc
    <CommandMethod("1560", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1560()

        SolLayerChange("1560")
    End Sub

    '現寸図作図のためのモデル図へのレイヤ設定 noparam=wait
    <CommandMethod("1561", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1561()

        SolLayerChange("1561")
    End Sub

    '機器リスト作図
    <CommandMethod("1562", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1562()

        SolLayerChange("1562")
    End Sub

    '機器リスト位置再設定 noparam=wait
    <CommandMethod("1563", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1563()

        ' Pairs in its description with 1562, which draws the equipment list. Running 1562 before
        ' this command is left to the user, since no call here links them.
        SolLayerChange("1563")
    End Sub

    'ブロック定義（汎用）簡易設定
    <CommandMethod("1564", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1564()

        SolLayerChange("1564")
    End Sub

    '部品表頭部レイアウト設定
    <CommandMethod("1565", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1565()

        SolLayerChange("1565")
    End Sub

    'ダクト伸展(機械進行方向) noparam=wait dlflag
    <CommandMethod("1566", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1566()

        ' Has the same description as 1573, which carries a Session marker instead of noparam.
        ' This one forwards "1566".
        SolLayerChange("1566")
    End Sub

    'ダクト伸展(直交方向) noparam=wait dlflag
    <CommandMethod("1567", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1567()

        ' Counterpart of 1574, which has the same description; "1567" is the value that tells them
        ' apart.
        SolLayerChange("1567")
    End Sub

    'ステンレスダクトフランジ表示変更 noparam=wait dlflag
    <CommandMethod("1568", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1568()

        ' Counterpart of 1575; the description matches, and only "1568" differs from that handler.
        SolLayerChange("1568")
    End Sub

    '図面ファイル汎用コメント登録 noparam=wait dlflag
    <CommandMethod("1569", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1569()

        ' First of four comment commands (1569 to 1572) that the descriptions group together. Each
        ' is registered and forwarded on its own.
        SolLayerChange("1569")
    End Sub

    '図面ファイル汎用コメント配置 dlflag
    <CommandMethod("1570", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1570()

        SolLayerChange("1570")
    End Sub

    '図面ファイル汎用コメント操作 noparam=wait dlflag
    <CommandMethod("1571", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1571()

        SolLayerChange("1571")
    End Sub

    '図面ファイル汎用コメントブロック定義
    <CommandMethod("1572", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1572()

        ' Forwards "1572". Although its description groups it with 1569 to 1571, none of those
        ' commands is called from here.
        SolLayerChange("1572")
    End Sub

    'ダクト伸展(機械進行方向) Session=wait dlflag
    <CommandMethod("1573", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1573()

        ' Counterpart of 1566; "1573" is the only value that differs between the two calls.
        SolLayerChange("1573")
    End Sub

    'ダクト伸展(直交方向) Session=wait dlflag
    <CommandMethod("1574", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1574()

        SolLayerChange("1574")
    End Sub

    'ステンレスダクトフランジ表示変更 Session=wait dlflag
    <CommandMethod("1575", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1575()

        ' Last of the three Session-marked duct commands, and it forwards "1575".
        SolLayerChange("1575")
    End Sub

    'グリッド(平面)
    <CommandMethod("1576", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1576()

        SolLayerChange("1576")
    End Sub

    'グリッド(立ち上がり)
    <CommandMethod("1577", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1577()

        ' Grid command paired with 1576 (plan versus rise); the two share everything except the
        ' forwarded number.
        SolLayerChange("1577")
    End Sub

    '天井図出題図面(平面)
    <CommandMethod("1578", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1578()

        SolLayerChange("1578")
    End Sub

    '天井図出題図面(立ち上がり)
    <CommandMethod("1579", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1579()

        ' Paired with 1578 in the same way, differing from it only in the string passed.
        SolLayerChange("1579")
    End Sub

    '梁レックスボルト属性の付与
    <CommandMethod("1580", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1580()

        SolLayerChange("1580")
    End Sub

    '設計図面見直し電気
    <CommandMethod("1581", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1581()

        SolLayerChange("1581")
    End Sub

    'テーブル配置
    <CommandMethod("1582", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1582()

        SolLayerChange("1582")
    End Sub

    'ダンパ室内図
    <CommandMethod("1583", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1583()

        SolLayerChange("1583")
    End Sub
    '干渉検索図形抽出
    <CommandMethod("1584", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1584()

        ' From here to the end of the class, handlers are not separated by blank lines, but each
        ' is still a separate attributed Sub.
        SolLayerChange("1584")
    End Sub
    '立ち上がり天井図
    <CommandMethod("1585", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1585()

        SolLayerChange("1585")
    End Sub
    'ALC 値入れフォーム
    <CommandMethod("1586", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1586()

        SolLayerChange("1586")
    End Sub
    '履歴確認
    <CommandMethod("1587", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1587()

        SolLayerChange("1587")
    End Sub
    '立ち上がり天井図（複数図面版）
    <CommandMethod("1588", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1588()

        ' Multi-drawing variant of 1585 by its description, yet its call has exactly the same
        ' form, with only the number "1588".
        SolLayerChange("1588")
    End Sub
    '現況図チェック
    <CommandMethod("1589", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1589()

        SolLayerChange("1589")
    End Sub
    'クラス分け作業
    <CommandMethod("1590", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1590()

        SolLayerChange("1590")
    End Sub
    '建築現況図作成
    <CommandMethod("1591", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1591()

        SolLayerChange("1591")
    End Sub
    'ダンパー　自動コーディング
    <CommandMethod("1592", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1592()

        SolLayerChange("1592")
    End Sub
    '壁面建具芯配置
    <CommandMethod("1593", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1593()

        SolLayerChange("1593")
    End Sub
    '器具配置
    <CommandMethod("1594", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1594()

        SolLayerChange("1594")
    End Sub
    '円柱軸消し
    <CommandMethod("1595", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1595()

        SolLayerChange("1595")
    End Sub
    '図枠作成
    <CommandMethod("1596", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1596()

        ' Forwards "1596"; the frame-making work lives entirely behind SolLayerChange.
        SolLayerChange("1596")
    End Sub
    'ＣＡＤシステム検証図面設定
    <CommandMethod("1597", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1597()

        SolLayerChange("1597")
    End Sub
    '梁部屋発生図面作成
    <CommandMethod("1598", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1598()

        ' Has the same description as 1599, so "1598" is the only thing that distinguishes the
        ' two.
        SolLayerChange("1598")
    End Sub

    '梁部屋発生図面作成
    <CommandMethod("1599", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1599()

        ' Has the same description as 1598; only the forwarded "1599" differs.
        SolLayerChange("1599")
    End Sub
    '駆体エディターデータ作成(集計元作成用)
    <CommandMethod("1600", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1600()

        SolLayerChange("1600")
    End Sub

    '囲い範囲図面作成
    <CommandMethod("1601", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1601()

        ' Related by description to 1603 (exception blocks for the same task), but neither command
        ' calls the other.
        SolLayerChange("1601")
    End Sub
    'テスト用
    <CommandMethod("1602", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1602()

        ' Registered and callable like every other command here, and forwards "1602".
        SolLayerChange("1602")
    End Sub
    '囲い範囲図面作成　例外ブロックの設定
    <CommandMethod("1603", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1603()

        SolLayerChange("1603")
    End Sub
    '　縦寸図のカット処理
    <CommandMethod("1604", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1604()

        SolLayerChange("1604")
    End Sub
    '枠作成図面用の属性設定
    <CommandMethod("1605", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1605()

        SolLayerChange("1605")
    End Sub
    'バルコニー用
    <CommandMethod("1606", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1606()

        SolLayerChange("1606")
    End Sub
    'バルコニー用
    <CommandMethod("1607", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1607()

        ' Has the same description as 1606; each passes its own number.
        SolLayerChange("1607")
    End Sub
    '　クワンチ図面作成
    <CommandMethod("1608", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1608()

        SolLayerChange("1608")
    End Sub
    'AI対応図面
    <CommandMethod("1609", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1609()

        SolLayerChange("1609")
    End Sub
    '　針ラック図面
    <CommandMethod("1610", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1610()

        SolLayerChange("1610")
    End Sub
    '　AI対応図面作成
    <CommandMethod("1611", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1611()

        ' The descriptions of 1609, 1611 and 1616 all concern AI drawings, and each forwards only
        ' its own number.
        SolLayerChange("1611")
    End Sub
    'レイヤ変換
    <CommandMethod("1612", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1612()

        ' Forwards "1612"; no layer names or other arguments travel with it.
        SolLayerChange("1612")
    End Sub
    '電気現寸
    <CommandMethod("1613", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1613()

        SolLayerChange("1613")
    End Sub
    'レイヤブロック検索
    <CommandMethod("1614", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1614()

        SolLayerChange("1614")
    End Sub
    '　A3二枚出力用データ作成
    <CommandMethod("1615", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1615()

        SolLayerChange("1615")
    End Sub
    'AI対応2
    <CommandMethod("1616", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1616()

        SolLayerChange("1616")
    End Sub
    'グレーチング間隔
    <CommandMethod("1617", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1617()

        SolLayerChange("1617")
    End Sub
    '付属設備配置
    <CommandMethod("1618", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1618()

        SolLayerChange("1618")
    End Sub
    'ブロック化
    <CommandMethod("1619", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1619()

        ' Forwards "1619". Any pickfirst selection is kept for it because of UsePickSet, like
        ' every other command here.
        SolLayerChange("1619")
    End Sub
    '寸法図作成
    <CommandMethod("1620", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1620()

        SolLayerChange("1620")
    End Sub
    '汎用ブロック配置
    <CommandMethod("1621", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1621()

        SolLayerChange("1621")
    End Sub
    'テクスト配置
    <CommandMethod("1622", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1622()

        SolLayerChange("1622")
    End Sub
    'マルチページ枠作成
    <CommandMethod("1623", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1623()

        SolLayerChange("1623")
    End Sub
    'データ抽出(1pdf対応)
    <CommandMethod("1624", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1624()

        ' Forwards "1624"; the one-PDF handling in its description is not visible at this level.
        SolLayerChange("1624")
    End Sub
    '枠データのみテキスト化
    <CommandMethod("1625", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1625()

        SolLayerChange("1625")
    End Sub
    '芯高さ解析
    <CommandMethod("1626", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1626()

        SolLayerChange("1626")
    End Sub
    'リスト抽出
    <CommandMethod("1627", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1627()

        SolLayerChange("1627")
    End Sub
    '機番コピー
    <CommandMethod("1628", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1628()

        SolLayerChange("1628")
    End Sub
    '枠データ統合
    <CommandMethod("1629", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1629()

        ' Forwards "1629"; merging frame data, per its description, happens behind SolLayerChange.
        SolLayerChange("1629")
    End Sub
    'CADブロック配置
    <CommandMethod("1630", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1630()

        SolLayerChange("1630")
    End Sub
    'データ解析
    <CommandMethod("1631", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1631()

        SolLayerChange("1631")
    End Sub
    'データ解析２
    <CommandMethod("1632", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1632()

        ' Second of the two data-analysis commands (1631, 1632), which differ only in the number
        ' passed.
        SolLayerChange("1632")
    End Sub
    '詳細図
    <CommandMethod("1633", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1633()

        SolLayerChange("1633")
    End Sub
    '詳細図２(枠作成)
    <CommandMethod("1634", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1634()

        SolLayerChange("1634")
    End Sub
    '詳細図登録
    <CommandMethod("1635", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1635()

        ' Last of the detail-drawing trio 1633 to 1635. Registering a detail drawing here does not
        ' trigger 1633 or 1634.
        SolLayerChange("1635")
    End Sub
    'シート判定
    <CommandMethod("1636", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1636()

        SolLayerChange("1636")
    End Sub
    'フレームデータリスト作成
    <CommandMethod("1637", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1637()

        SolLayerChange("1637")
    End Sub
    'デザインレビュー図面作成
    <CommandMethod("1638", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1638()

        SolLayerChange("1638")
    End Sub
    'ハンガーレール
    <CommandMethod("1639", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1639()

        SolLayerChange("1639")
    End Sub
    '達番集約作業_for_Custer
    <CommandMethod("1640", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1640()

        ' Paired with 1641 under the same suffix in their descriptions; each is started on its
        ' own.
        SolLayerChange("1640")
    End Sub
    '機器リスト集計_for_Custer
    <CommandMethod("1641", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1641()

        SolLayerChange("1641")
    End Sub
    'タイトル図の作成
    <CommandMethod("1642", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1642()

        SolLayerChange("1642")
    End Sub
    'タイトル図面　動作確認環境
    <CommandMethod("1643", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1643()

        ' Forwards "1643"; the test-environment wording in its description does not change the
        ' call.
        SolLayerChange("1643")
    End Sub

    ''' <summary>
    ''' The only command in this range without a descriptive comment; it is registered under its
    ''' number like all the rest.
    ''' </summary>
    <CommandMethod("1644", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1644()

        ' Forwards "1644" exactly as the neighboring handlers forward theirs.
        SolLayerChange("1644")
    End Sub
    '板金図（テーブル用）
    <CommandMethod("1645", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1645()

        SolLayerChange("1645")
    End Sub
    '板金図作成用（用途用）
    <CommandMethod("1646", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1646()

        ' Second of the two sheet-metal drawing commands (1645, 1646), which differ only in the
        ' string passed.
        SolLayerChange("1646")
    End Sub
    'テキスト抽出
    <CommandMethod("1647", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1647()


        ' The extra blank line before this call has no effect, and the handler still only forwards
        ' "1647".
        SolLayerChange("1647")
    End Sub
    '板金線長集計
    <CommandMethod("1648", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1648()

        SolLayerChange("1648")
    End Sub
    '保留図面作成
    <CommandMethod("1649", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1649()

        SolLayerChange("1649")
    End Sub
    '保留図面作成
    <CommandMethod("1650", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1650()

        ' Has the same description as 1649, so "1650" is what distinguishes the two.
        SolLayerChange("1650")
    End Sub
    'データ作成（dataest.mdb）予算積算用
    <CommandMethod("1651", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1651()

        SolLayerChange("1651")
    End Sub
    'データ作成（dataest.mdb）予算積算用
    <CommandMethod("1652", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1652()

        ' Has the same description as 1651; both are budget-estimate data commands, and this one
        ' forwards "1652".
        SolLayerChange("1652")
    End Sub
    '建築データAI化作業支援 for Cluster
    <CommandMethod("1653", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1653()

        SolLayerChange("1653")
    End Sub
    '未使用（使用不可）
    <CommandMethod("1654", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1654()

        ' Although its description marks it as not for use, the command is still registered, and
        ' typing 1654 still calls SolLayerChange("1654").
        SolLayerChange("1654")
    End Sub
    '建築データAI化作業支援 for Cluster
    <CommandMethod("1655", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1655()

        ' One of four commands (1653, 1655, 1669, 1670) with an identical description, where only
        ' the number separates them.
        SolLayerChange("1655")
    End Sub
    '建築データAI化作業支援 数量
    <CommandMethod("1656", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1656()

        SolLayerChange("1656")
    End Sub
    '配管２（入力） 数量
    <CommandMethod("1657", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1657()

        SolLayerChange("1657")
    End Sub
    'ブロック座標抽出
    <CommandMethod("1658", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1658()

        ' Forwards "1658"; any block selection made before the command stays available through
        ' UsePickSet.
        SolLayerChange("1658")
    End Sub
    '板厚変換
    <CommandMethod("1659", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1659()

        SolLayerChange("1659")
    End Sub
    '板厚変換statis
    <CommandMethod("1660", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1660()

        ' Paired with 1659 under the same thickness-conversion description, and this one forwards
        ' "1660".
        SolLayerChange("1660")
    End Sub
    'データバージョンアップ
    <CommandMethod("1661", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1661()

        SolLayerChange("1661")
    End Sub
    'データバージョンアップ
    <CommandMethod("1662", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1662()

        ' First repeat of the six identical data-version-up descriptions (1661, 1662, 1672 to
        ' 1675). Each passes a different number.
        SolLayerChange("1662")
    End Sub
    '不整形データクリーン (Open_reform>_reform)スタイル変更
    <CommandMethod("1663", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1663()

        ' First of the four cleanup steps 1663 to 1666. Nothing here chains them, so the order in
        ' which they run is left to the user.
        SolLayerChange("1663")
    End Sub
    '不整形データクリーン (Open_reform>_reform)リスト用ブロック定義
    <CommandMethod("1664", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1664()

        SolLayerChange("1664")
    End Sub
    '不整形データクリーン (Open_reform>_reform)名称コード変換
    <CommandMethod("1665", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1665()

        SolLayerChange("1665")
    End Sub

    '不整形データクリーン (Open_reform>_reform)記号システム変換
    <CommandMethod("1666", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1666()

        ' Last cleanup step by its description, and it forwards "1666".
        SolLayerChange("1666")
    End Sub

    'バルコニー　建具
    <CommandMethod("1667", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1667()

        SolLayerChange("1667")
    End Sub

    'バルコニー　建具
    <CommandMethod("1668", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1668()

        ' Has the same description as 1667; only "1668" differs.
        SolLayerChange("1668")
    End Sub
    '建築データAI化作業支援 for Cluster
    <CommandMethod("1669", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1669()

        SolLayerChange("1669")
    End Sub
    '建築データAI化作業支援 for Cluster
    <CommandMethod("1670", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1670()

        ' Fourth command with this description, and it forwards "1670".
        SolLayerChange("1670")
    End Sub
    '配管図面内容一致要素検索
    <CommandMethod("1671", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1671()

        SolLayerChange("1671")
    End Sub
    'データバージョンアップ
    <CommandMethod("1672", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1672()

        SolLayerChange("1672")
    End Sub
    'データバージョンアップ
    <CommandMethod("1673", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1673()

        SolLayerChange("1673")
    End Sub
    'データバージョンアップ
    <CommandMethod("1674", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1674()

        SolLayerChange("1674")
    End Sub
    'データバージョンアップ
    <CommandMethod("1675", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1675()

        ' Last of the six data-version-up handlers.
        SolLayerChange("1675")
    End Sub

    'レイヤの名前の様式を変換する　木構造⇨ファイル
    <CommandMethod("1676", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1676()

        ' Forwards "1676"; the layer-name conversion named in its description is done entirely
        ' beyond this call.
        SolLayerChange("1676")
    End Sub
    'テレコ穴図面作成
    <CommandMethod("1677", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1677()

        SolLayerChange("1677")
    End Sub
    'レイヤ色不整形データステータス付与
    <CommandMethod("1678", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1678()

        ' Last command in this range. A new number added after it needs both a new CommandMethod
        ' name and the same string passed to SolLayerChange.
        SolLayerChange("1678")
    End Sub

End Class
End Namespace
