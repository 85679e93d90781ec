' Startup shell form that stays hidden and disabled; its Load and FormClosed handlers set up and
' tear down the shared state used by the other screens. Load runs common startup and opens a
' database connection or adopts one that is already open. It then gives that connection and
' gobjCommDB to every global master object and sub-form, and copies the XML initial settings into
' globals. It also reads the screen definition and several lookup values, and builds the shared
' DataTables. FormClosed writes the operator, level and CSV write path back into the XML settings,
' runs common shutdown, closes the connection only if Load opened it, and releases the globals.
' mblnDBOpen links the two handlers.
Option Explicit On 
Imports System.IO                           'File I/O
Imports GrapeCity.ActiveReports

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mFrmH2507MT
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Set to True only when Load opened the connection itself, and False when it adopted an open
    ''' one; FormClosed closes the connection only when this is True.
    ''' </summary>
    Private mblnDBOpen As Boolean       'true:DB使用中
    '
    Private mstrXml画面定義_File As String
    '

    '

    '件数取得用
    '件数取得用（店合計表示用）ADD END 2011/11/15

    '
    Private Const C_TenpoTotal_Cd As Integer = 99999
    'テキストボックス名構成情報
    '    py:摘要入力項目                             　　　　　　　(203)
    '　
    '    T01:（Value名）
    '           AA  :Tagの内容
    '           BB  :ColumnNo
    Private mTxtBox As NnsTextBox.NnsTextBox
    Private mintTag As Integer
    ''' <summary>
    ''' Holds the command-line arguments that Load captures before reading the screen definition and
    ''' mode keys.
    ''' </summary>
    Private mstrCommand As String


    Private mRow As DataRow                 'グリッドの行にテキスト設定時に使用
    Private mstrData As String              'グリッドの行にテキスト設定時に使用

    Private mintBakGot_e As Integer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposes the designer container only on an explicit Dispose call, not during
        ' finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'mFrmH2507MT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(104, 19)
        Me.ControlBox = False
        Me.Enabled = False
        Me.ForeColor = System.Drawing.Color.White
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "mFrmH2507MT"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.TransparencyKey = System.Drawing.Color.White
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Assigns the final values into gobjCommDB.Xml初期設定 before psb共通終了 runs, so the values are
    ''' already set when common shutdown is called.
    ''' </summary>
    Private Sub mFrmH2507MT_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        'XMLに最終情報を設定する
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")      '担当者
        ' Format pads the numeric values into fixed-width strings; for example, operator 42
        ' becomes "00042" on the line above, and level 1 becomes "1" here.
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")    '担当者レベル(1:所属長以上 2:未満)
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        gobjCommDB.psb共通終了()

        ' A connection adopted from elsewhere in Load (mblnDBOpen False) is left open for whatever
        ' opened it.
        If mblnDBOpen = True Then
            gobjCommDB.mcnnMate.Close()
        End If

        ' Clears the global references so the shared objects can be released after the form
        ' closes.
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjDbnri = Nothing
        gobjBunri = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSiire = Nothing
        gobjMaker = Nothing
        gobjRegmf = Nothing
        gobjSystm = Nothing
        gobjClass = Nothing
        gobjSNAME = Nothing
        gobjHINBAN = Nothing
        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing

    End Sub
    '
    'テスト用
    <System.STAThread()> _
    Public Shared Sub Main()
        ' Runs this form as the application's message loop.
        System.Windows.Forms.Application.Run(New mFrmH2507MT)
    End Sub
    '
    '
    Private Sub mFrmH2507MT_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dbColor As DataColumn
        Dim dbSize As DataColumn

        gstrVER = "Ver " & Me.ProductVersion
        '-----------------------
        ' 環境変数の取得
        '-----------------------
        gstrAPL_PATH = Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH

        ' When common startup fails, End stops the process immediately, so FormClosed and its
        ' settings write-back do not run.
        If Not gobjCommDB.pfc共通開始(Nothing) Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        ' If the shared connection is closed, gobjCommDB opens one and this form owns it. If it is
        ' already open, gobjCommDB takes that connection and this form does not own it.
        If mcnnMate.State = ConnectionState.Closed Then
            If gobjCommDB.pfcDBOpen = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            Else
                mcnnMate = gobjCommDB.mcnnMate
                mblnDBOpen = True
            End If
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If
        ' Every master-access object and sub-form gets the same connection instance, so they all
        ' read from one session.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjDbnri.mcnnMate = gobjCommDB.mcnnMate
        gobjBunri.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjKmf.mcnnMate = gobjCommDB.mcnnMate
        gobjClass.mcnnMate = gobjCommDB.mcnnMate
        gobjSNAME.mcnnMate = gobjCommDB.mcnnMate
        gobjHINBAN.mcnnMate = gobjCommDB.mcnnMate
        gobjRegmf.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate

        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        ' Gives the master objects the common DB object, which Load has already started and
        ' connected.
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjDbnri.mobjcommDB = gobjCommDB
        gobjBunri.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB
        gobjMaker.mobjcommDB = gobjCommDB
        gobjRegmf.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjKmf.mobjcommDB = gobjCommDB
        gobjClass.mobjcommDB = gobjCommDB
        gobjSNAME.mobjcommDB = gobjCommDB
        gobjHINBAN.mobjcommDB = gobjCommDB

        gFrmプリント範囲.gobjCommDB = gobjCommDB
        '
        ' 開始日付の取得
        gobjCommDB.pfcGetSysdate()
        ' pfcGetSysdate fills mintSYSDATE and mintSYSDATE_Time first; these lines copy those
        ' values, which were fetched by the call above.
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time
        '------------------------------------------------------------------------
        ' 運用環境変数の設定()
        '------------------------------------------------------------------------
        '
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        ' Copies each XML initial setting into a global, so other code can read it without going
        ' through gobjCommDB.
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        '-- 端末設定 --
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        '-- 担当者設定 --
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintInt複数起動 = gobjCommDB.Xml初期設定.Xml複数起動

        ' ｵﾗｸﾙ
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル

        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH '読み込みパス
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast '読み込みパス
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last '読み込みパス
        '
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH '書き込みパス
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast '書き込みパス

        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last '書き込みパス
        '
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        '
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        '
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        '
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        '
        '
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        '
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage
        '
        mstrCommand = Command()

        '
        Call subXml_画面定義_Read()
        ' subXml_画面定義_Read may close the form when the definition file is wrong; this check stops
        ' Load before it touches a disposed form.
        If IsDisposed Then Exit Sub     '画面定義ファイルの誤りで閉じた
        'KeyCommand取得
        Call SubModeKey_Get()

        'カラー　サイズの設定
        gintColor_Select = 0
        gintSize_Select = 0

        ' Each lookup writes company, main 999 and a sub code into slot 0 of mudtSNAME and then
        ' calls fncその他名_get. If the lookup fails, the 0 assigned beforehand is kept; for example,
        ' a missing sub 49 leaves gintColor_Select at 0.
        With gobjSNAME
            'その他名称                 全て検索            SNAMEを取得        戻り値True
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 49
            If .fncその他名_get Then
                gintColor_Select = .mudtSNAME(0).mdecVALUE1
            End If
        End With
        '
        With gobjSNAME
            'その他名称                 全て検索            SNAMEを取得        戻り値True
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 50
            If .fncその他名_get Then
                gintSize_Select = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        '商品マスタ選択用店舗ロック情報取得()
        gintSyohnTenpoLock = 0
        With gobjSNAME

            'その他名称                 全て検索            SNAMEを取得        戻り値True
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40
            If .fncその他名_get Then
                gintSyohnTenpoLock = .mudtSNAME(0).mdecVALUE1
            End If
        End With
        ' Passes the lock value to the product master object, so product selection there uses the
        ' same value.
        gobjSyohn.mintSyohnTenpoLock = gintSyohnTenpoLock

        gintZaikoKousei = 0
        gintZaikoKaiten = 0
        gintZaikoSyouka = 0

        ' Reuses slot 0 and changes only the sub code. Sub 215 supplies two values (VALUE1 and
        ' VALUE2), and sub 216 supplies one; each global keeps 0 if its lookup fails.
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 215
            If .fncその他名_get Then
                gintZaikoKousei = .mudtSNAME(0).mdecVALUE1
                gintZaikoKaiten = .mudtSNAME(0).mdecVALUE2
            End If
            .mudtSNAME(0).mlngSUB = 216
            If .fncその他名_get Then
                gintZaikoSyouka = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        With gobjSNAME
            ' Adds a Long column CD and makes it the primary key before filling, so the rows
            ' loaded for main 8 can be found by code.
            dbColor = gdtbColor.Columns.Add("CD", GetType(Long))
            gdtbColor.PrimaryKey = New DataColumn() {dbColor}
            .mintKaisya = gintIni会社
            .mintMain = 8
            .fncSNAME_DataTable_Get_Main(gdtbColor, True)
        End With

        With gobjSNAME
            ' Builds the same CD key for the table filled from main 6.
            dbSize = gdtbSize.Columns.Add("CD", GetType(Long))
            gdtbSize.PrimaryKey = New DataColumn() {dbSize}
            .mintKaisya = gintIni会社
            .mintMain = 6
            .fncSNAME_DataTable_Get_Main(gdtbSize, True)
        End With

        '---------システム情報を読み込む
        gobjSystm.subシステム_Clear_All()
        ' Clears every system record first, so that only the company key set here drives
        ' fncシステム_get; the start month and closing day are then read from slot 0.
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME

        ' The display table must be built before the clones below. Clone copies only the schema,
        ' so BUNSEKI(1) to BUNSEKI(6) each get an empty table with the same columns as gdtbDisp.
        Call subMainDataTable_Set()
        Call subKyakuDataTable_Set()
        Call subYosanDataTable_Set()
        Call subDispDataTable_Set() '(画面表示用)
        BUNSEKI(1).gdtbBack = gdtbDisp.Clone
        BUNSEKI(2).gdtbBack = gdtbDisp.Clone
        BUNSEKI(3).gdtbBack = gdtbDisp.Clone
        BUNSEKI(4).gdtbBack = gdtbDisp.Clone
        BUNSEKI(5).gdtbBack = gdtbDisp.Clone
        BUNSEKI(6).gdtbBack = gdtbDisp.Clone

    End Sub

End Class
