' Drives a sales and stock analysis screen by handing control to the shared print-range form
' gFrmプリント範囲 and then drilling down through analysis levels. On Shown, the form routes the
' print-range form's events back to handlers here and shares its definition file and item arrays
' with it. It then builds the header and the function-key panel, places the mode keys, and applies
' the first command-line argument. After that it shows the print-range form modally and closes
' itself once that form returns. SubModeKey_Get fills gModeData, which SubModeKey_Set maps onto
' keys. SubDisp_Main loops over gFrmDisp, using BUNSEKI and gintBunseki_Line as a stack of levels
' with saved rows for going back.
Imports System.Text
Imports System.Xml.Serialization
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.PageReportModel

Partial Public Class mFrmH2507MT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Relative path of the screen-definition XML, beginning with a backslash; the same string is
    ''' passed to the print-range form so both read one definition.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\H2507MT_商品売上在庫詳細分析.xml"
    Dim Shift_JIS As Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Only its Xmlプリンター value is read in this file, to fill header slot 11 when it is not blank.
    ''' </summary>
    Public mXml画面定義 As New XmlData

    ' シリアライズするオブジェクト
    Private serializer As New XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' Record counters held as Decimal, each starting at zero.
    ''' </summary>
    Dim mdecRec_Cnt As Decimal = 0
    Dim mdecRec_Cnt_M As Decimal = 0
    Dim mdecRec_Cnt_T As Decimal = 0

    '条件(Free)未設定有無フラグ
    Dim mblnBumonFree_Get As Boolean = False
    Dim mblnMakerFree_Get As Boolean = False
    Dim mblnkisetFree_Get As Boolean = False

    ''' <summary>
    ''' Runs the whole session. Everything after ShowDialog waits until the print-range form closes,
    ''' and this form then closes too.
    ''' </summary>
    Private Sub FrmH2507MT_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim intI As Integer

        If IsDisposed Then Exit Sub     'Mono は Load 中に閉じたフォームにも Shown を起こす
        With gFrmプリント範囲
            ' イベント追加(キーイベントをフックする)   
            AddHandler .Frmプリント範囲_Out, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_OutEventHandler(AddressOf gFrmプリント範囲_Out)
            ' Each event of the print-range form is routed to a matching gFrmプリント範囲_* handler in
            ' this class. Key, text, focus, radio and checkbox activity in the modal dialog is
            ' therefore handled here.
            AddHandler .Frmプリント範囲_ShownGo, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_ShownGoEventHandler(AddressOf Me.gFrmプリント範囲_ShownGo)
            AddHandler .Frmプリント範囲_Disp_New_Go, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Disp_New_GoEventHandler(AddressOf Me.gFrmプリント範囲_Disp_New_Go)
            AddHandler .Frmプリント範囲_TxtIn, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_TxtInEventHandler(AddressOf Me.gFrmプリント範囲_TxtIn)
            AddHandler .Frmプリント範囲_TxtChg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_TxtChgEventHandler(AddressOf Me.gFrmプリント範囲_TxtChg)
            AddHandler .Frmプリント範囲_Lost, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_LostEventHandler(AddressOf Me.gFrmプリント範囲_Lost)
            AddHandler .Frmプリント範囲_Got, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_GotEventHandler(AddressOf Me.gFrmプリント範囲_Got)
            AddHandler .Frmプリント範囲_Rbn1Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Rbn1ChgEventHandler(AddressOf Me.gFrmプリント範囲_Rbn1Chg)
            AddHandler .Frmプリント範囲_Rbn2Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Rbn2ChgEventHandler(AddressOf Me.gFrmプリント範囲_Rbn2Chg)
            AddHandler .Frmプリント範囲_Rbn3Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Rbn3ChgEventHandler(AddressOf Me.gFrmプリント範囲_Rbn3Chg)
            AddHandler .Frmプリント範囲_Chk1Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Chk1ChgEventHandler(AddressOf Me.gFrmプリント範囲_Chk1Chg)
            AddHandler .Frmプリント範囲_Chk2Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Chk2ChgEventHandler(AddressOf Me.gFrmプリント範囲_Chk2Chg)

            ' Set before the dialog is shown so it works from the same definition file as this
            ' form.
            .mstr画面定義_File = Me.mstr画面定義_File

            ' ReDim allocates a new array, and the next line replaces it with the unqualified
            ' array itself. Arrays are reference types, so the dialog and this code end up sharing
            ' one array instance, and changes on either side are seen by the other. The same holds
            ' for the three pairs that follow.
            ReDim .gudtCommandData(gudtCommandData.Length)
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data

            'タイトルCSV項目にセット
            gHeaderTitle = RTrim(gudt項目Data(0).mstrMemo1)

            'ヘッダー部作成
            Call .CntHP.mcntHP_Init()
            ' Header slots 0 to 8 hold the title, program ID, version and three label/number
            ' pairs. "####0" prints numbers without leading zeros, for example 7 as "7".
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrPGMID
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            ' The printer name replaces slot 11 only when it has characters left after Trim;
            ' otherwise the slot keeps whatever mcntHP_Init gave it.
            If Len(Trim(mXml画面定義.Xmlプリンター)) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            Call .CntHP.mcntHP_Disp()

            'ファンクション部作成
            Call .CntFP.mcntFP_Init()
            ' Index 1 is enabled for F1 終了, while index 3 (F3 中止) starts disabled on the panel.
            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = System.Drawing.Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = System.Drawing.Color.Black
            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = System.Drawing.Color.LightPink
            .CntFP.mcntFPcolFColor(3) = System.Drawing.Color.Red

            ' Indices 5 to 11 are labelled F5 to F11 and take mode names 1 to 7. SubModeKey_Set
            ' later overwrites these captions with gModeData names.
            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = gstrModeName(1)
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示

            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = gstrModeName(2)
            .CntFP.mcntFPcolBColor(6) = gcolB表示
            .CntFP.mcntFPcolFColor(6) = gcolF表示

            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = gstrModeName(3)
            .CntFP.mcntFPcolBColor(7) = gcolB表示
            .CntFP.mcntFPcolFColor(7) = gcolF表示

            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = gstrModeName(4)
            .CntFP.mcntFPcolBColor(8) = gcolB表示
            .CntFP.mcntFPcolFColor(8) = gcolF表示

            .CntFP.mcntFPintF_FUNC(9) = True
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = gstrModeName(5)
            .CntFP.mcntFPcolBColor(9) = gcolB表示
            .CntFP.mcntFPcolFColor(9) = gcolF表示

            .CntFP.mcntFPintF_FUNC(10) = True
            .CntFP.mcntFPstrL_NAME(10) = "F10"
            .CntFP.mcntFPstrB_NAME(10) = gstrModeName(6)
            .CntFP.mcntFPcolBColor(10) = gcolB表示
            .CntFP.mcntFPcolFColor(10) = gcolF表示

            .CntFP.mcntFPintF_FUNC(11) = True
            .CntFP.mcntFPstrL_NAME(11) = "F11"
            .CntFP.mcntFPstrB_NAME(11) = gstrModeName(7)
            .CntFP.mcntFPcolBColor(11) = gcolB表示
            .CntFP.mcntFPcolFColor(11) = gcolF表示

            ' Index 12 is the extract key and keeps a fixed caption and colours, independent of
            ' the mode data.
            .CntFP.mcntFPintF_FUNC(12) = True
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "抽出"
            .CntFP.mcntFPcolBColor(12) = System.Drawing.Color.White
            .CntFP.mcntFPcolFColor(12) = System.Drawing.Color.Orange

            ' Index 13 is labelled "F1 " with a trailing space, like the second-row labels below.
            ' This lets it be told apart from index 1 with the same key name.
            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = System.Drawing.Color.LightGray
            .CntFP.mcntFPcolFColor(13) = System.Drawing.Color.Black

            ' Indices 16 to 24 form a second row labelled "F4 " to "F12" and take mode names 8 to
            ' 16. SubModeKey_Set uses the same 16 to 24 range for modes 8 to 16.
            .CntFP.mcntFPintF_FUNC(16) = True
            .CntFP.mcntFPstrL_NAME(16) = "F4 "
            .CntFP.mcntFPstrB_NAME(16) = gstrModeName(8)
            .CntFP.mcntFPcolBColor(16) = gcolB表示
            .CntFP.mcntFPcolFColor(16) = gcolF表示

            .CntFP.mcntFPintF_FUNC(17) = True
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = gstrModeName(9)
            .CntFP.mcntFPcolBColor(17) = gcolB表示
            .CntFP.mcntFPcolFColor(17) = gcolF表示

            .CntFP.mcntFPintF_FUNC(18) = True
            .CntFP.mcntFPstrL_NAME(18) = "F6 "
            .CntFP.mcntFPstrB_NAME(18) = gstrModeName(10)
            .CntFP.mcntFPcolBColor(18) = gcolB表示
            .CntFP.mcntFPcolFColor(18) = gcolF表示

            .CntFP.mcntFPintF_FUNC(19) = True
            .CntFP.mcntFPstrL_NAME(19) = "F7 "
            .CntFP.mcntFPstrB_NAME(19) = gstrModeName(11)
            .CntFP.mcntFPcolBColor(19) = gcolB表示
            .CntFP.mcntFPcolFColor(19) = gcolF表示

            .CntFP.mcntFPintF_FUNC(20) = True
            .CntFP.mcntFPstrL_NAME(20) = "F8 "
            .CntFP.mcntFPstrB_NAME(20) = gstrModeName(12)
            .CntFP.mcntFPcolBColor(20) = gcolB表示
            .CntFP.mcntFPcolFColor(20) = gcolF表示

            .CntFP.mcntFPintF_FUNC(21) = True
            .CntFP.mcntFPstrL_NAME(21) = "F9 "
            .CntFP.mcntFPstrB_NAME(21) = gstrModeName(13)
            .CntFP.mcntFPcolBColor(21) = gcolB表示
            .CntFP.mcntFPcolFColor(21) = gcolF表示

            .CntFP.mcntFPintF_FUNC(22) = True
            .CntFP.mcntFPstrL_NAME(22) = "F10"
            .CntFP.mcntFPstrB_NAME(22) = gstrModeName(14)
            .CntFP.mcntFPcolBColor(22) = gcolB表示
            .CntFP.mcntFPcolFColor(22) = gcolF表示

            .CntFP.mcntFPintF_FUNC(23) = True
            .CntFP.mcntFPstrL_NAME(23) = "F11"
            .CntFP.mcntFPstrB_NAME(23) = gstrModeName(15)
            .CntFP.mcntFPcolBColor(23) = gcolB表示
            .CntFP.mcntFPcolFColor(23) = gcolF表示

            .CntFP.mcntFPintF_FUNC(24) = True
            .CntFP.mcntFPstrL_NAME(24) = "F12"
            .CntFP.mcntFPstrB_NAME(24) = gstrModeName(16)
            .CntFP.mcntFPcolBColor(24) = gcolB表示
            .CntFP.mcntFPcolFColor(24) = gcolF表示

            'ModeKey設定
            Call SubModeKey_Set()

            ' Overwrites the Fkey values SubModeKey_Set has just assigned with the panel's enable
            ' flags. The mode-key positions are then forced off again further down.
            For intI = 1 To 24
                .Fkey(intI) = .CntFP.mcntFPintF_FUNC(intI)
            Next

            '担当者表示
            Call .CntFP.cntsubFP_Disp(1)

            ' Cleared before the dialog opens, so no earlier cancel state carries into this
            ' session.
            .mblnChk_Cancel = False

            ' Slot 8 is rewritten with zero padding, so 7 becomes "00007" instead of the "7" set
            ' earlier.
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()

            ' At startup only F1, F3, F12 and index 13 are enabled and the mode keys are off.
            .Fkey(C_F終了) = True
            .Fkey(C_F中止) = True
            .Fkey(5) = False
            .Fkey(6) = False
            .Fkey(7) = False
            .Fkey(8) = False
            .Fkey(9) = False
            .Fkey(10) = False
            .Fkey(11) = False
            .Fkey(16) = False
            .Fkey(17) = False
            .Fkey(18) = False
            .Fkey(19) = False
            .Fkey(20) = False
            .Fkey(21) = False
            .Fkey(22) = False
            .Fkey(23) = False
            .Fkey(24) = False
            .Fkey(C_F抽出) = True
            .Fkey(C_F担当) = True
            ' Called once after the whole Fkey array has been set, as SubModeKey_Set also does
            ' after its changes.
            .subFkey_Function()

            ' コマンドラインで起動された場合
            Call subCommand_処理()

            ' Blocks here. While the dialog is open, all work happens in the handlers wired above.
            .ShowDialog()

            Me.Enabled = True       'Mono は無効(Enabled = False)なフォームの Close を無視する
            Me.Close()

        End With

    End Sub

    ''' <summary>
    ''' The radio flags must be set before ShowDialog so the dialog opens with the chosen option.
    ''' The routine only sets one flag to True and never clears the others.
    ''' </summary>
    Private Sub subCommand_処理()
        With gFrmプリント範囲.gudtラジオボックス項目Data(2)
            ' Applies only when radio item 2 is active (mintFlag = 1). Otherwise the command line
            ' has no effect.
            If .mintFlag = 1 Then

                ' An empty, non-numeric or zero argument selects option 6, as does any number
                ' outside 1 to 5. For example, "3" selects option 3, while "abc", "0" and "-1" all
                ' select option 6.
                If gudtCommandData(1).mstrConnand = vbNullString Then
                    .mblnchkNm6_Chk = True

                ElseIf IsNumeric(gudtCommandData(1).mstrConnand) = False Then
                    .mblnchkNm6_Chk = True

                ElseIf CInt(gudtCommandData(1).mstrConnand) = 0 Then
                    .mblnchkNm6_Chk = True

                Else
                    ' CInt rounds, so "2.6" passes IsNumeric and selects option 3. A numeric
                    ' string too large for Integer passes IsNumeric but makes CInt throw
                    ' OverflowException.
                    Select Case CInt(gudtCommandData(1).mstrConnand)
                        Case 1
                            .mblnchkNm1_Chk = True
                        Case 2
                            .mblnchkNm2_Chk = True
                        Case 3
                            .mblnchkNm3_Chk = True
                        Case 4
                            .mblnchkNm4_Chk = True
                        Case 5
                            .mblnchkNm5_Chk = True
                        Case 6
                            .mblnchkNm6_Chk = True
                        Case Else
                            .mblnchkNm6_Chk = True
                    End Select

                End If
            End If
        End With
    End Sub

    '////////////////////////////////////////////////////////////////////////////
    'スタッフモードkey取得
    '////////////////////////////////////////////////////////////////////////////
    Private Sub SubModeKey_Get()
        ' Builds gModeData from two header rows. Row 3 gives, for each mode 1 to 16, the slot it
        ' should occupy, and row 4 gives its caption.
        Dim intI As Integer

        ' All 16 slots are reset first, so a slot not claimed below ends up with an empty name,
        ' mode 0 and hidden.
        For intI = 1 To 16
            gModeData(intI).strName = ""
            gModeData(intI).intMode = 0
            gModeData(intI).blnVisible = False
            gModeData(intI).blnNextV = False
        Next

        gintMaxModData = 0

        With gudt帳票ヘッダー項目Data(3)
            ' CInt throws on blank or non-numeric text for entries 1 to 14. Entries 15 and 16 go
            ' through Val first, so a blank there becomes 0 and the mode is skipped.
            gstrmodeFlag(1) = CInt(.mstrHeaderNm1)
            gstrmodeFlag(2) = CInt(.mstrHeaderNm2)
            gstrmodeFlag(3) = CInt(.mstrHeaderNm3)
            gstrmodeFlag(4) = CInt(.mstrHeaderNm4)
            gstrmodeFlag(5) = CInt(.mstrHeaderNm5)
            gstrmodeFlag(6) = CInt(.mstrHeaderNm6)
            gstrmodeFlag(7) = CInt(.mstrHeaderNm7)
            gstrmodeFlag(8) = CInt(.mstrHeaderNm8)
            gstrmodeFlag(9) = CInt(.mstrHeaderNm9)
            gstrmodeFlag(10) = CInt(.mstrHeaderNm10)
            gstrmodeFlag(11) = CInt(.mstrHeaderNm11)
            gstrmodeFlag(12) = CInt(.mstrHeaderNm12)
            gstrmodeFlag(13) = CInt(.mstrHeaderNm13)
            gstrmodeFlag(14) = CInt(.mstrHeaderNm14)
            gstrmodeFlag(15) = CInt(Val(.mstrHeaderNm15))
            gstrmodeFlag(16) = CInt(Val(.mstrHeaderNm16))
        End With

        With gudt帳票ヘッダー項目Data(4)
            gstrModeName(1) = .mstrHeaderNm1
            gstrModeName(2) = .mstrHeaderNm2
            gstrModeName(3) = .mstrHeaderNm3
            gstrModeName(4) = .mstrHeaderNm4
            gstrModeName(5) = .mstrHeaderNm5
            gstrModeName(6) = .mstrHeaderNm6
            gstrModeName(7) = .mstrHeaderNm7
            gstrModeName(8) = .mstrHeaderNm8
            gstrModeName(9) = .mstrHeaderNm9
            gstrModeName(10) = .mstrHeaderNm10
            gstrModeName(11) = .mstrHeaderNm11
            gstrModeName(12) = .mstrHeaderNm12
            gstrModeName(13) = .mstrHeaderNm13
            gstrModeName(14) = .mstrHeaderNm14
            gstrModeName(15) = .mstrHeaderNm15
            gstrModeName(16) = .mstrHeaderNm16
        End With

        For intI = 1 To 16
            ' Only slot numbers 1 to 16 are accepted; 0 or anything larger leaves the mode
            ' unplaced.
            If gstrmodeFlag(intI) > 0 And gstrmodeFlag(intI) < 17 Then
                ' Counts placed modes but stops at 6. Two modes naming the same slot both count,
                ' yet the later one overwrites the slot.
                If gintMaxModData < 6 Then
                    gintMaxModData = gintMaxModData + 1
                End If
                ' The mode number is stored inside the slot. For example, if row 3's second entry
                ' is 5, slot 5 gets the trimmed name of mode 2 with intMode = 2.
                gModeData(gstrmodeFlag(intI)).strName = Trim(gstrModeName(intI))
                gModeData(gstrmodeFlag(intI)).intMode = intI
                gModeData(gstrmodeFlag(intI)).blnVisible = True
                gModeData(gstrmodeFlag(intI)).blnNextV = True
            End If
        Next
    End Sub


    '////////////////////////////////////////////////////////////////////////////
    'スタッフモードkey設定
    '////////////////////////////////////////////////////////////////////////////
    Private Sub SubModeKey_Set()
        ' Places the 16 slots on the panel. Slots 1 to 7 go to indices 5 to 11, and slots 8 to 16
        ' go to indices 16 to 24. For example, slot 8 lands on index 16, the "F4 " key. An empty
        ' slot gets a blank caption and a disabled key.
        Dim intI As Integer
        With gFrmプリント範囲
            For intI = 1 To 16
                Select Case intI
                    Case 1 To 7
                        .CntFP.mcntFPstrB_NAME(intI + 4) = gModeData(intI).strName
                        .Fkey(intI + 4) = gModeData(intI).blnVisible
                    Case Else
                        .CntFP.mcntFPstrB_NAME(intI + 8) = gModeData(intI).strName
                        .Fkey(intI + 8) = gModeData(intI).blnVisible
                End Select
            Next
            .subFkey_Function()
        End With

    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs the drill-down. Each pass records the mode at the current level, refreshes the
    ''' condition labels and, unless going back, reloads gdtbDisp. It then shows gFrmDisp and acts
    ''' on the mode it returns. The loop ends only when 99 comes back.
    ''' </summary>
    Private Sub SubDisp_Main(intMode As Integer)
        Dim blnEndFlag As Boolean = False
        Dim blnBack As Boolean = False

        Dim objRow As DataRow
        Dim intI As Integer

        Do While blnEndFlag = False

            gintINMode = intMode

            BUNSEKI(gintBunseki_Line).intMode = gintINMode
            ' The caption is looked up by mode number, for example mode 3 takes gstrModeName(3).
            BUNSEKI(gintBunseki_Line).strName = gstrModeName(gintINMode)

            '***(条件)
            Call subBunseki_Jyouken_Disp()

            ' When returning from a deeper level the restored rows are shown as they are, and the
            ' sort mode is kept. A fresh load resets the sort to 0.
            If blnBack = False Then
                '***(データ)
                Call SubgdtbMain_To_dtbDisp()
                gintSortMode = 0
            End If

            With gFrmDisp

                .ShowDialog()

                ' The returned value chooses the branch below: 99 ends, 98 goes back one level,
                ' and anything else descends with that value as the next mode.
                intMode = .mintOutMode

            End With

            Select Case intMode
                Case 99
                    ' Resets the level so the next analysis starts at the beginning. Each slot is
                    ' then re-enabled for the next run only when a mode occupies it.
                    gintBunseki_Line = 0
                    blnEndFlag = True
                    'ModeKey設定(１つ目以降表示する)
                    For intI = 1 To 16
                        ' Each position is re-enabled for the next analysis when a mode occupies it.
                        If gModeData(intI).blnVisible = True Then
                            gModeData(intI).blnNextV = True
                        Else
                            gModeData(intI).blnNextV = False
                        End If
                    Next
                Case 98 '絞込へ戻る

                    ' Assumes a level has already been entered; at level 0 the index would become
                    ' -1.
                    gintBunseki_Line = gintBunseki_Line - 1
                    intMode = BUNSEKI(gintBunseki_Line).intMode

                    ' ImportRow copies each saved row into gdtbDisp. The saved table stays intact
                    ' for a later return to the same level.
                    gdtbDisp.Clear()

                    For intI = 0 To BUNSEKI(gintBunseki_Line).gdtbBack.Rows.Count - 1
                        objRow = BUNSEKI(gintBunseki_Line).gdtbBack.Rows(intI)
                        gdtbDisp.ImportRow(objRow)
                    Next

                    blnBack = True

                Case Else
                    ' Saves a copy of the rows on screen for this level before descending. For
                    ' example, at level 1 choosing mode 4 saves the rows in BUNSEKI(1).gdtbBack
                    ' and moves to level 2, where the next pass records mode 4.
                    BUNSEKI(gintBunseki_Line).gdtbBack.Clear()

                    For intI = 0 To gdtbDisp.Rows.Count - 1
                        objRow = gdtbDisp.Rows(intI)
                        BUNSEKI(gintBunseki_Line).gdtbBack.ImportRow(objRow)
                    Next

                    gintBunseki_Line = gintBunseki_Line + 1
                    blnBack = False
            End Select

            With gFrmプリント範囲
                ' Refreshes the function keys after every pass, including the final one when 99
                ' ends the loop.
                Call .subFkey_Function()
            End With

        Loop

    End Sub

    '///sub*******************************************
    'NAME  subBunseki_Jyouken_Disp
    '機能  選択した分析条件を表示する
    '*************************************************
    Private Sub subBunseki_Jyouken_Disp()
        ' Clears all fifteen labels, then fills one label group per completed level, 1 to
        ' gintBunseki_Line - 1. With gintBunseki_Line = 3, only the first two groups are filled;
        ' at 1 or below everything stays blank. Label groups are fixed by level position, not by
        ' mode, and levels above 5 are not displayed.
        Dim intI As Integer
        Dim strCDData As String = ""
        Dim strNMData As String = ""
        With gFrmDisp
            .lblTenpo.Text = ""
            .lblTenpoCD.Text = ""
            .lblTenpoNm.Text = ""
            .lblDbnri.Text = ""
            .lblDbnriCD.Text = ""
            .lblDbnriNm.Text = ""
            .lblBunri.Text = ""
            .lblBunriCD.Text = ""
            .lblBunriNM.Text = ""
            .lblBumon.Text = ""
            .lblBumonCD.Text = ""
            .lblBumonNM.Text = ""
            .lblSonota.Text = ""
            .lblSonotaCD.Text = ""
            .lblSonotaNM.Text = ""

            If gintBunseki_Line > 1 Then

                For intI = 1 To gintBunseki_Line - 1
                    Select Case intI
                        Case 1
                            .lblTenpo.Text = BUNSEKI(intI).strName
                            Call subBunseki_Jyouken_Disp1(intI, strCDData, strNMData)
                            .lblTenpoCD.Text = strCDData
                            .lblTenpoNm.Text = strNMData
                        Case 2
                            .lblDbnri.Text = BUNSEKI(intI).strName
                            Call subBunseki_Jyouken_Disp1(intI, strCDData, strNMData)
                            .lblDbnriCD.Text = strCDData
                            .lblDbnriNm.Text = strNMData
                        Case 3
                            .lblBunri.Text = BUNSEKI(intI).strName
                            Call subBunseki_Jyouken_Disp1(intI, strCDData, strNMData)
                            .lblBunriCD.Text = strCDData
                            .lblBunriNM.Text = strNMData
                        Case 4
                            .lblBumon.Text = BUNSEKI(intI).strName
                            Call subBunseki_Jyouken_Disp1(intI, strCDData, strNMData)
                            .lblBumonCD.Text = strCDData
                            .lblBumonNM.Text = strNMData
                        Case 5
                            .lblSonota.Text = BUNSEKI(intI).strName
                            Call subBunseki_Jyouken_Disp1(intI, strCDData, strNMData)
                            .lblSonotaCD.Text = strCDData
                            .lblSonotaNM.Text = strNMData
                    End Select
                Next

            End If

        End With
    End Sub

    ''' <summary>
    ''' Sets both outputs on every path, so the ByRef strings reused by the caller never carry over
    ''' values from an earlier level.
    ''' </summary>
    Private Sub subBunseki_Jyouken_Disp1(intI As Integer, ByRef strCD As String, ByRef strNM As String)
        Dim intMode As Integer
        Dim strBUMON As String = ""
        intMode = BUNSEKI(intI).intMode
        ' When intALL is 0 the level had no specific key, so the code shows "ALL" with a blank
        ' name.
        If BUNSEKI(intI).intALL = 0 Then
            strCD = "ALL"
            strNM = ""
        Else
            Select Case intMode
                Case EnmINMode.HINBAN '品番
                    strCD = BUNSEKI(intI).strKey
                    strNM = BUNSEKI(intI).strKeyNM
                Case EnmINMode.COLOR 'カラー
                    ' Colour and size levels show the key name only when their select setting is
                    ' 0. For example, with gintColor_Select = 1 a colour level shows its code
                    ' alone.
                    If gintColor_Select = 0 Then
                        strCD = BUNSEKI(intI).strKey
                        strNM = BUNSEKI(intI).strKeyNM
                    Else
                        strCD = BUNSEKI(intI).strKey
                        strNM = ""
                    End If
                Case EnmINMode.SIZE 'サイズ
                    If gintSize_Select = 0 Then
                        strCD = BUNSEKI(intI).strKey
                        strNM = BUNSEKI(intI).strKeyNM
                    Else
                        strCD = BUNSEKI(intI).strKey
                        strNM = ""
                    End If
                Case Else
                    strCD = BUNSEKI(intI).strKey
                    strNM = BUNSEKI(intI).strKeyNM
            End Select
        End If

    End Sub

End Class
