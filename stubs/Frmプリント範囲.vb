' Stand-in for the suite's range dialog Frmプリント範囲: it builds its entry boxes, free-selection
' lists and option groups from the item definitions the program hands it, shows the header and
' function-key panels, and raises the events the program wires. Only the members SK2551 uses.
Imports System.Data.OracleClient

Namespace Frmプリント範囲

    Public Class mFrmプリント範囲
        Inherits Form

        ''' <summary>One entry item of the screen definition.</summary>
        Public Structure 項目
            Public mstrName As String
            ''' <summary>0 hidden, 1 From/To boxes, 10 or 11 a free-selection list.</summary>
            Public mintFlag As Integer
            Public mintKey As Integer
            Public mintPosX As Integer
            Public mintPosY As Integer
            Public mintIndex As Integer
            Public mintTabStop As Integer
            Public mintHome As Integer
            Public mintOrder As Integer
            ''' <summary>2 marks a date item.</summary>
            Public mintNoteFlag As Integer
            Public mstrNoteContents As String
            Public mintToTxtFlag As Integer
            Public mstrInitFrom As String
            Public mstrInitTo As String
            Public mlngInitFrom As Long
            Public mlngInitTo As Long
            Public mintNnsMaxByte As Integer
            Public mintCopyFlag As Integer
            Public mstrMemo1 As String
            Public mstrMemo2 As String
        End Structure

        ''' <summary>A check box or radio group: its box and up to eight buttons.</summary>
        Public Structure チェックボックス項目
            Public mintFlag As Integer
            Public mstrGbxNm As String
            Public mintLocationX As Integer
            Public mintLocationY As Integer
            Public mintSizeWidth As Integer
            Public mintSizeHeight As Integer
            Public mblnchkNm1Flag As Boolean
            Public mintchkNm1_X As Integer
            Public mintchkNm1_Y As Integer
            Public mstrchkNm1 As String
            Public mblnchkNm2Flag As Boolean
            Public mintchkNm2_X As Integer
            Public mintchkNm2_Y As Integer
            Public mstrchkNm2 As String
            Public mblnchkNm3Flag As Boolean
            Public mintchkNm3_X As Integer
            Public mintchkNm3_Y As Integer
            Public mstrchkNm3 As String
            Public mblnchkNm4Flag As Boolean
            Public mintchkNm4_X As Integer
            Public mintchkNm4_Y As Integer
            Public mstrchkNm4 As String
            Public mblnchkNm5Flag As Boolean
            Public mintchkNm5_X As Integer
            Public mintchkNm5_Y As Integer
            Public mstrchkNm5 As String
            Public mblnchkNm6Flag As Boolean
            Public mintchkNm6_X As Integer
            Public mintchkNm6_Y As Integer
            Public mstrchkNm6 As String
            Public mblnchkNm7Flag As Boolean
            Public mintchkNm7_X As Integer
            Public mintchkNm7_Y As Integer
            Public mstrchkNm7 As String
            Public mblnchkNm8Flag As Boolean
            Public mintchkNm8_X As Integer
            Public mintchkNm8_Y As Integer
            Public mstrchkNm8 As String
        End Structure

        ''' <summary>One comma field of the command line.</summary>
        Public Structure Command項目
            Public mstrConnand As String
        End Structure

        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        Public mstr画面定義_File As String
        Public gudtCommandData() As Command項目
        Public gudtチェックボックス項目Data() As チェックボックス項目
        Public gudtラジオボックス項目Data() As チェックボックス項目
        Public gudt項目Data() As 項目

        Public mcnnMate As OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        ''' <summary>Departments and classifications of the store: key the code, name in NM.</summary>
        Public gdtbBumon As New DataTable
        Public gdtbBunri As New DataTable

        Public WithEvents CntHP As New cntHaedPanel86.cntHeadPanel86
        Public WithEvents CntFP As New cntFkeyPanel86.cntFkeyPanel86
        ''' <summary>Which keys act (1 to 24).</summary>
        Public Fkey(24) As Boolean
        Public mblnChk_Cancel As Boolean
        ''' <summary>True while an entry fails its check.</summary>
        Public mblnERR_On As Boolean
        ''' <summary>The operator of this session; 担当者 (key 13) changes it.</summary>
        Public glngIni担当者 As Long

        Public txt店舗From, txt店舗To, txt年月From, txt年月To, txt日付From, txt日付To As New NnsTextBox.NnsTextBox
        Public txt大分類From, txt大分類To, txt分類From, txt分類To, txt部門From, txt部門To As New NnsTextBox.NnsTextBox
        Public txt仕入先From, txt仕入先To, txtメーカーFrom, txtメーカーTo, txt商品From, txt商品To As New NnsTextBox.NnsTextBox
        Public txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom, txtクラスTo As New NnsTextBox.NnsTextBox
        Public txt委託From, txt委託To, txtレポートFrom, txtレポートTo, txtレジFrom, txtレジTo As New NnsTextBox.NnsTextBox
        Public txt品番From, txt品番To, txtカラーFrom, txtカラーTo, txtサイズFrom, txtサイズTo As New NnsTextBox.NnsTextBox
        Public txt季節From, txt季節To, txt年月日From, txt年月日To, txt年月日２From, txt年月日２To As New NnsTextBox.NnsTextBox
        Public txt年月日３From, txt年月日３To, txt年月日４From, txt年月日４To As New NnsTextBox.NnsTextBox
        Public lbl年月 As New Label
        Public lbl部門NmFrom As New Label

        Public rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6, rbn1_7, rbn1_8 As New RadioButton
        Public rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6, rbn2_7, rbn2_8 As New RadioButton
        Public rbn3_1, rbn3_2, rbn3_3, rbn3_4, rbn3_5, rbn3_6, rbn3_7, rbn3_8 As New RadioButton

        Public gFrm店舗選択 As New 店舗選択
        Public gFrm部門選択 As New 部門選択
        Public gFrm仕入選択 As New 仕入選択
        Public gFrmメーカー選択 As New メーカー選択
        Public gFrm季節選択 As New 季節選択

        ' Item n's boxes, label and list, index 1 to 23 as in gudt項目Data.
        Private mtxtFrom(23), mtxtTo(23) As NnsTextBox.NnsTextBox
        Private mlblItem(23) As Label
        ''' <summary>The box whose bad entry set mblnERR_On.</summary>
        Private mtxtErr As NnsTextBox.NnsTextBox
        Private mlstFree(23) As CheckedListBox
        Private mrbn(3)() As RadioButton

        ''' <summary>The store master each free-selection item lists.</summary>
        Private Shared ReadOnly mdicFreeTable As New Dictionary(Of Integer, String) From {{1, "TENPO"}, {6, "BUMON"}, {7, "SIIRE"}, {8, "MAKER"}, {19, "KISETU"}}
        ''' <summary>The number Got raises for the free-selection list of items 1, 6, 7, 8 and 19.</summary>
        Private Shared ReadOnly mdicListNo As New Dictionary(Of Integer, Integer) From {{1, 5}, {6, 102}, {7, 107}, {8, 108}, {19, 105}}
        ''' <summary>Entry boxes raise 200 + 2n - 1 (From) and 200 + 2n (To) for item n.</summary>
        Private Const C_BOX As Integer = 200

        Public Sub New()
            mtxtFrom = {Nothing, txt店舗From, txt年月From, txt日付From, txt大分類From, txt分類From, txt部門From, txt仕入先From,
                        txtメーカーFrom, txt商品From, txt得意先From, txt担当者From, txtクラスFrom, txt委託From, txtレポートFrom,
                        txtレジFrom, txt品番From, txtカラーFrom, txtサイズFrom, txt季節From, txt年月日From, txt年月日２From,
                        txt年月日３From, txt年月日４From}
            mtxtTo = {Nothing, txt店舗To, txt年月To, txt日付To, txt大分類To, txt分類To, txt部門To, txt仕入先To,
                      txtメーカーTo, txt商品To, txt得意先To, txt担当者To, txtクラスTo, txt委託To, txtレポートTo,
                      txtレジTo, txt品番To, txtカラーTo, txtサイズTo, txt季節To, txt年月日To, txt年月日２To,
                      txt年月日３To, txt年月日４To}
            mrbn(1) = {rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6, rbn1_7, rbn1_8}
            mrbn(2) = {rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6, rbn2_7, rbn2_8}
            mrbn(3) = {rbn3_1, rbn3_2, rbn3_3, rbn3_4, rbn3_5, rbn3_6, rbn3_7, rbn3_8}
            Me.ClientSize = New Size(1024, 700)
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.FormBorderStyle = FormBorderStyle.FixedSingle
            Me.MaximizeBox = False
            Me.KeyPreview = True
            CntHP.SetBounds(0, 0, 1024, 80)
            CntFP.SetBounds(0, 600, 1024, 100)
            Me.Controls.Add(CntHP)
            Me.Controls.Add(CntFP)
        End Sub

        ''' <summary>Builds the screen from the definitions and reads the masters.</summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
            gdtbBumon = subMaster_Get("BUMON")
            gdtbBunri = subMaster_Get("BUNRI")
            For i As Integer = 1 To 23
                subItem_Build(i)
            Next
            For i As Integer = 1 To 3
                subGroup_Build(gudtラジオボックス項目Data(i), i, True)
            Next
            For i As Integer = 1 To 2
                subGroup_Build(gudtチェックボックス項目Data(i), i, False)
            Next
            MyBase.OnLoad(e)
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            RaiseEvent Frmプリント範囲_ShownGo()
            RaiseEvent Frmプリント範囲_Disp_New_Go()
        End Sub

        ''' <summary>A master of the store as code (primary key) and NM.</summary>
        Private Function subMaster_Get(ByVal strTable As String) As DataTable
            Dim dtb As New DataTable(strTable)
            dtb.Columns.Add("CD", GetType(Integer))
            dtb.Columns.Add("NM", GetType(String))
            dtb.PrimaryKey = New DataColumn() {dtb.Columns("CD")}
            Dim dtbStore As DataTable = clsCommDB.OracleStore.Table(mcnnMate, strTable & "_MST")
            If dtbStore IsNot Nothing Then
                For Each drw As DataRow In dtbStore.Rows
                    dtb.Rows.Add(CInt(drw(strTable)), CStr(drw("NM")))
                Next
            End If
            Return dtb
        End Function

        Private Sub subItem_Build(ByVal i As Integer)
            Dim udt As 項目 = gudt項目Data(i)
            Dim blnDate As Boolean = udt.mintNoteFlag = 2
            mlblItem(i) = If(i = 2, lbl年月, New Label)
            mlblItem(i).Text = udt.mstrName
            mlblItem(i).SetBounds(udt.mintPosX - 170, udt.mintPosY + 3, 165, 20)
            mlblItem(i).TextAlign = ContentAlignment.MiddleRight
            mlblItem(i).Visible = udt.mintFlag <> 0
            Me.Controls.Add(mlblItem(i))

            Dim intWidth As Integer = If(blnDate, 100, Math.Max(udt.mintNnsMaxByte, 4) * 10 + 10)
            For Each txt As NnsTextBox.NnsTextBox In {mtxtFrom(i), mtxtTo(i)}
                Dim blnTo As Boolean = txt Is mtxtTo(i)
                If i = 16 Then
                    txt.Text = If(blnTo, udt.mstrInitTo, udt.mstrInitFrom)
                ElseIf blnDate Then
                    txt.Text = Format(If(blnTo, udt.mlngInitTo, udt.mlngInitFrom), "0000/00/00")
                Else
                    txt.Text = CStr(If(blnTo, udt.mlngInitTo, udt.mlngInitFrom))
                End If
                txt.SetBounds(udt.mintPosX + If(blnTo, intWidth + 30, 0), udt.mintPosY, intWidth, 24)
                txt.MaxLength = If(blnDate, 10, Math.Max(udt.mintNnsMaxByte, 1))
                txt.TabIndex = udt.mintIndex * 2 + If(blnTo, 1, 0)
                txt.Tag = C_BOX + i * 2 - If(blnTo, 0, 1)
                txt.Visible = udt.mintFlag = 1 AndAlso (Not blnTo OrElse udt.mintToTxtFlag = 1)
                AddHandler txt.Enter, AddressOf subTxt_Enter
                AddHandler txt.Leave, AddressOf subTxt_Leave
                AddHandler txt.TextChanged, AddressOf subTxt_Changed
                Me.Controls.Add(txt)
            Next
            If mtxtTo(i).Visible Then
                Dim lblKara As New Label
                lblKara.Text = "～"
                lblKara.SetBounds(udt.mintPosX + intWidth + 5, udt.mintPosY + 3, 22, 20)
                Me.Controls.Add(lblKara)
            End If
            If i = 6 Then
                lbl部門NmFrom.SetBounds(udt.mintPosX + intWidth * 2 + 40, udt.mintPosY + 3, 200, 20)
                Me.Controls.Add(lbl部門NmFrom)
            End If

            If udt.mintFlag = 10 OrElse udt.mintFlag = 11 Then
                mlstFree(i) = New CheckedListBox
                mlstFree(i).SetBounds(udt.mintPosX, udt.mintPosY, 300, 44)
                mlstFree(i).CheckOnClick = True
                mlstFree(i).TabIndex = udt.mintIndex * 2
                If mdicListNo.ContainsKey(i) Then mlstFree(i).Tag = mdicListNo(i)
                AddHandler mlstFree(i).Enter, AddressOf subTxt_Enter
                AddHandler mlstFree(i).ItemCheck, AddressOf subFree_ItemCheck
                Me.Controls.Add(mlstFree(i))
            End If
        End Sub

        ''' <summary>A radio (blnRadio) or check group i whose flag is 1.</summary>
        Private Sub subGroup_Build(ByVal udt As チェックボックス項目, ByVal i As Integer, ByVal blnRadio As Boolean)
            If udt.mintFlag <> 1 Then Exit Sub
            Dim gbx As New GroupBox
            gbx.Text = udt.mstrGbxNm
            gbx.SetBounds(udt.mintLocationX, udt.mintLocationY, udt.mintSizeWidth, udt.mintSizeHeight)
            Dim blnFlag() As Boolean = {udt.mblnchkNm1Flag, udt.mblnchkNm2Flag, udt.mblnchkNm3Flag, udt.mblnchkNm4Flag,
                                        udt.mblnchkNm5Flag, udt.mblnchkNm6Flag, udt.mblnchkNm7Flag, udt.mblnchkNm8Flag}
            Dim intX() As Integer = {udt.mintchkNm1_X, udt.mintchkNm2_X, udt.mintchkNm3_X, udt.mintchkNm4_X,
                                     udt.mintchkNm5_X, udt.mintchkNm6_X, udt.mintchkNm7_X, udt.mintchkNm8_X}
            Dim intY() As Integer = {udt.mintchkNm1_Y, udt.mintchkNm2_Y, udt.mintchkNm3_Y, udt.mintchkNm4_Y,
                                     udt.mintchkNm5_Y, udt.mintchkNm6_Y, udt.mintchkNm7_Y, udt.mintchkNm8_Y}
            Dim strName() As String = {udt.mstrchkNm1, udt.mstrchkNm2, udt.mstrchkNm3, udt.mstrchkNm4,
                                       udt.mstrchkNm5, udt.mstrchkNm6, udt.mstrchkNm7, udt.mstrchkNm8}
            For j As Integer = 0 To 7
                Dim btn As ButtonBase = If(blnRadio, CType(mrbn(i)(j), ButtonBase), New CheckBox)
                btn.Text = strName(j)
                btn.Tag = j + 1
                btn.SetBounds(intX(j), intY(j), 150, 22)
                btn.Visible = blnFlag(j)
                If blnRadio Then
                    mrbn(i)(j).Checked = j = 0
                    AddHandler mrbn(i)(j).CheckedChanged, Sub(s As Object, ev As EventArgs) subGroup_Changed(i, True, CType(s, ButtonBase))
                Else
                    AddHandler CType(btn, CheckBox).CheckedChanged, Sub(s As Object, ev As EventArgs) subGroup_Changed(i, False, CType(s, ButtonBase))
                End If
                gbx.Controls.Add(btn)
            Next
            Me.Controls.Add(gbx)
        End Sub

        Private Sub subGroup_Changed(ByVal i As Integer, ByVal blnRadio As Boolean, ByVal btn As ButtonBase)
            Dim intNo As Integer = CInt(btn.Tag)
            If blnRadio Then
                If Not CType(btn, RadioButton).Checked Then Exit Sub
                Select Case i
                    Case 1 : RaiseEvent Frmプリント範囲_Rbn1Chg(intNo)
                    Case 2 : RaiseEvent Frmプリント範囲_Rbn2Chg(intNo)
                    Case 3 : RaiseEvent Frmプリント範囲_Rbn3Chg(intNo)
                End Select
            ElseIf i = 1 Then
                RaiseEvent Frmプリント範囲_Chk1Chg(intNo)
            Else
                RaiseEvent Frmプリント範囲_Chk2chg(intNo)
            End If
        End Sub

        Private Sub subTxt_Enter(ByVal sender As Object, ByVal e As EventArgs)
            Dim intNo As Integer = CInt(CType(sender, Control).Tag)
            If TypeOf sender Is TextBox Then RaiseEvent Frmプリント範囲_TxtIn(intNo)
            RaiseEvent Frmプリント範囲_Got(intNo)
            Dim i As Integer = Array.IndexOf(mlstFree, sender)
            If (i = 7 OrElse i = 8) AndAlso mlstFree(i).Items.Count = 0 Then subFree_Fill_Own(i)
        End Sub

        Private Sub subTxt_Leave(ByVal sender As Object, ByVal e As EventArgs)
            subTxt_Check(CType(sender, NnsTextBox.NnsTextBox))
            RaiseEvent Frmプリント範囲_Lost(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub subTxt_Changed(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Frmプリント範囲_Txtchg(CInt(CType(sender, Control).Tag))
        End Sub

        ''' <summary>Shows on the key panel which keys act (Fkey).</summary>
        Public Sub subFkey_Function()
            For i As Integer = 1 To 24
                CntFP.mcntFPintF_FUNC(i) = Fkey(i)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

        ''' <summary>F1 to F12 are keys 1 to 12, Shift+F1 to Shift+F12 keys 13 to 24.</summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 Then
                CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
                e.Handled = True
            End If
            MyBase.OnKeyDown(e)
        End Sub

        ''' <summary>
        ''' A key of the panel, pressed or clicked: checks the focused entry as leaving it would, then
        ''' hands the key's meaning to Frmプリント範囲_Out. Mono leaves no control with the keyboard
        ''' focus when a form shown from here closes, and a click on the list that was active does
        ''' not take it back, so the active control gets the focus again afterwards.
        ''' </summary>
        Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
            If Not Fkey(e) Then Exit Sub
            If TypeOf ActiveControl Is NnsTextBox.NnsTextBox Then subTxt_Check(CType(ActiveControl, NnsTextBox.NnsTextBox))
            Select Case e
                Case 1 : RaiseEvent Frmプリント範囲_Out(eFunctionKey.F12)
                Case 3 : RaiseEvent Frmプリント範囲_Out(eFunctionKey.F4)
                Case 5 : RaiseEvent Frmプリント範囲_Out(eFunctionKey.F8)
                Case 6 : RaiseEvent Frmプリント範囲_Out(eFunctionKey.F9)
                Case 7 : RaiseEvent Frmプリント範囲_Out(eFunctionKey.Prg1)
                Case 8 : RaiseEvent Frmプリント範囲_Out(eFunctionKey.Prg2)
                Case 13 : sub担当者変更()
                Case 17 : RaiseEvent Frmプリント範囲_Out(eFunctionKey.F7)
            End Select
            If Not IsDisposed AndAlso ActiveControl IsNot Nothing Then ActiveControl.Focus()
        End Sub

        ''' <summary>担当者: asks for an operator number and shows it in the header.</summary>
        Private Sub sub担当者変更()
            Dim strNo As String = InputBox("担当者番号を入力してください。", "担当者", Format(glngIni担当者, "00000"))
            If strNo <> "" AndAlso IsNumeric(strNo) Then
                glngIni担当者 = CLng(strNo)
                CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                CntHP.mcntHP_Disp()
            End If
        End Sub

        ''' <summary>Fills the store list from the store's master; ticks go to gFrm店舗選択.</summary>
        Public Sub Sub店舗自由選択()
            Dim intCd() As Integer = fncFree_Fill(1)
            gFrm店舗選択.mudtTENPO_SET = intCd.Select(Function(c) New 店舗選択.TENPO_SET With {.intCd = c}).ToArray()
            gFrm店舗選択.mintTenpo_Max = intCd.Length
        End Sub

        ''' <summary>Fills the department list; ticks go to gFrm部門選択.</summary>
        Public Sub Sub部門自由選択()
            Dim intCd() As Integer = fncFree_Fill(6)
            gFrm部門選択.mudtBUMON_SET = intCd.Select(Function(c) New 部門選択.BUMON_SET With {.intCd = c}).ToArray()
            gFrm部門選択.mintBumon_Max = intCd.Length
        End Sub

        ''' <summary>Fills the season list; ticks go to gFrm季節選択.</summary>
        Public Sub Sub季節自由選択()
            Dim intCd() As Integer = fncFree_Fill(19)
            gFrm季節選択.mudtKISETU_SET = intCd.Select(Function(c) New SEL_SET With {.intCd = c}).ToArray()
            gFrm季節選択.mintKisetu_Max = intCd.Length
        End Sub

        ''' <summary>Suppliers (7) and makers (8) have no caller of their own: their lists fill on first entry.</summary>
        Private Sub subFree_Fill_Own(ByVal i As Integer)
            Dim udtSel() As SEL_SET = fncFree_Fill(i).Select(Function(c) New SEL_SET With {.intCd = c}).ToArray()
            If i = 7 Then
                gFrm仕入選択.mudtSiire_SET = udtSel
                gFrm仕入選択.mintSiire_Max = udtSel.Length
            Else
                gFrmメーカー選択.mudtmaker_SET = udtSel
                gFrmメーカー選択.mintmaker_Max = udtSel.Length
            End If
        End Sub

        ''' <summary>Lists item i's master ("code name") in its free-selection list; returns the codes.</summary>
        Private Function fncFree_Fill(ByVal i As Integer) As Integer()
            Dim strTable As String = mdicFreeTable(i)
            Dim lst As CheckedListBox = mlstFree(i)
            Dim intCd As New List(Of Integer)
            Dim dtb As DataTable = clsCommDB.OracleStore.Table(mcnnMate, strTable & "_MST")
            lst.Items.Clear()
            If dtb IsNot Nothing Then
                For Each drw As DataRow In dtb.Rows
                    intCd.Add(CInt(drw(strTable)))
                    lst.Items.Add(CStr(drw(strTable)) & " " & CStr(drw("NM")))
                Next
            End If
            Return intCd.ToArray()
        End Function

        ''' <summary>A tick in a free-selection list sets that entry's flag in its holder.</summary>
        Private Sub subFree_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs)
            Dim blnOn As Boolean = e.NewValue = CheckState.Checked
            Select Case Array.IndexOf(mlstFree, sender)
                Case 1 : gFrm店舗選択.mudtTENPO_SET(e.Index).blnTSEL = blnOn
                Case 6 : gFrm部門選択.mudtBUMON_SET(e.Index).blnBSEL = blnOn
                Case 7 : gFrm仕入選択.mudtSiire_SET(e.Index).blnSEL = blnOn
                Case 8 : gFrmメーカー選択.mudtmaker_SET(e.Index).blnSEL = blnOn
                Case 19 : gFrm季節選択.mudtKISETU_SET(e.Index).blnSEL = blnOn
            End Select
        End Sub

        ''' <summary>
        ''' Checks item i's entry: digits only, a real date (or the all-zero / all-nine range ends)
        ''' in a date box, From not above To. A bad entry sets mblnERR_On, shows the item's guide and
        ''' keeps the focus; mending that entry clears mblnERR_On.
        ''' </summary>
        Private Sub subTxt_Check(ByVal txt As NnsTextBox.NnsTextBox)
            Dim i As Integer = Math.Max(Array.IndexOf(mtxtFrom, txt), Array.IndexOf(mtxtTo, txt))
            If i = 16 Then Exit Sub
            Dim udt As 項目 = gudt項目Data(i)
            Dim blnDate As Boolean = udt.mintNoteFlag = 2
            Dim blnOK As Boolean = fncValue(txt.Text, blnDate) >= 0
            If blnOK AndAlso mtxtTo(i).Visible Then
                Dim decFrom As Decimal = fncValue(mtxtFrom(i).Text, blnDate)
                Dim decTo As Decimal = fncValue(mtxtTo(i).Text, blnDate)
                blnOK = decFrom < 0 OrElse decTo < 0 OrElse decFrom <= decTo
            End If
            If blnOK Then
                If txt Is mtxtErr Then mblnERR_On = False
                Exit Sub
            End If
            mblnERR_On = True
            mtxtErr = txt
            CntFP.mcntFPstrMsg = udt.mstrMemo1.Trim
            CntFP.cntsubFP_Disp(5)
            If Me.IsHandleCreated Then Me.BeginInvoke(New MethodInvoker(Sub() txt.Focus()))
        End Sub

        ''' <summary>An entry as a number (a date as yyyyMMdd); -1 when it is not one.</summary>
        Private Shared Function fncValue(ByVal strText As String, ByVal blnDate As Boolean) As Decimal
            Dim strDigits As String = If(blnDate, strText.Replace("/", ""), strText)
            If strDigits = "" OrElse Not strDigits.All(Function(c) c >= "0"c AndAlso c <= "9"c) OrElse strDigits.Length > 18 Then Return -1
            If blnDate AndAlso strDigits.Trim("0"c) <> "" AndAlso strDigits.Trim("9"c) <> "" AndAlso
               Not Date.TryParseExact(strText, "yyyy/MM/dd", Nothing, Globalization.DateTimeStyles.None, Nothing) Then Return -1
            Return CDec(strDigits)
        End Function

    End Class

    ''' <summary>The stores of the free selection: code and whether it is ticked.</summary>
    Public Class 店舗選択
        Public Structure TENPO_SET
            Public intCd As Integer
            Public blnTSEL As Boolean
        End Structure
        Public mudtTENPO_SET() As TENPO_SET = {}
        Public mintTenpo_Max As Integer
    End Class

    Public Class 部門選択
        Public Structure BUMON_SET
            Public intCd As Integer
            Public blnBSEL As Boolean
        End Structure
        Public mudtBUMON_SET() As BUMON_SET = {}
        Public mintBumon_Max As Integer
    End Class

    ''' <summary>The codes of a free selection (suppliers, makers, seasons).</summary>
    Public Structure SEL_SET
        Public intCd As Integer
        Public blnSEL As Boolean
    End Structure

    Public Class 仕入選択
        Public mudtSiire_SET() As SEL_SET = {}
        Public mintSiire_Max As Integer
    End Class

    Public Class メーカー選択
        Public mudtmaker_SET() As SEL_SET = {}
        Public mintmaker_Max As Integer
    End Class

    Public Class 季節選択
        Public mudtKISETU_SET() As SEL_SET = {}
        Public mintKisetu_Max As Integer
    End Class

End Namespace
