' Edits one measurement project in a form: the header fields, the choice of calibration line, the
' per-pillar heights, and a grid of measured distances with their temperatures and pressures.
' Projekt must be set before the form loads. Load then copies the project into the controls and
' fills the calibration line list, whose selection builds a string-only DataTable from the
' project's Strecken and binds it to the grid. Saving, by the Save button or by answering Yes on
' close, writes the controls back into the project through HeaderFromView and GetStreckenFromView,
' then runs the project's CheckData and Save. The owner hears about activation, closing and
' save-as through the LANRERIAEvent delegate.
Imports VB = Microsoft.VisualBasic
Imports LANRERIA.modLANRERIA
Imports JALDAVEX
Imports JALDAVEX.modLANRERIATools

Public Class frmEditMessungen
    ''' <summary>
    ''' Column names, used both as DataTable column names and as keys for looking up grid columns in
    ''' UpdateGrid, so changing one changes both.
    ''' </summary>
    Private Const SP_STAND As String = "Stand"
    Private Const SP_ZIEL As String = "Ziel"
    Private Const SP_STRECKE As String = "Strecke"
    Private Const SP_SOLL As String = "Sollstrecke"
    Private Const SP_STRECKE1 As String = "Mess 1"
    Private Const SP_STRECKE2 As String = "Mess 2"
    Private Const SP_STRECKE3 As String = "Mess 3"
    Private Const SP_STRECKE4 As String = "Mess 4"
    Private Const SP_STRECKE5 As String = "Mess 5"
    Private Const SP_STRECKE6 As String = "Mess 6"
    Private Const SP_TEMP1 As String = "Temp A"
    Private Const SP_TEMP2 As String = "Temp E"
    Private Const SP_DRUCK1 As String = "Druck A"
    Private Const SP_DRUCK2 As String = "Druck E"
    ''' <summary>
    ''' Pixel margin between Panel2's edges and the measurement grid.
    ''' </summary>
    Private Const RAND As Integer = 8
    ''' <summary>
    ''' Number of height text boxes (and labels) created, laid out as two rows of six; also the
    ''' bound for index loops over grpHoehen.Controls.
    ''' </summary>
    Private Const MAXANZPFEILER As Integer = 12

    Private mStrecken As JALDAVEX.clsLANRERIAStrecken
    Private mAktStrecke As JALDAVEX.clsLANRERIAStrecke

    Private mPrj As JALDAVEX.clsLANRERIAProjekt
    Private mAktLinie As JALDAVEX.clsLANRERIALinie
    
    ''' <summary>
    ''' When False, OnClosing compares controls against the project and offers to save.
    ''' </summary>
    Private mOK As Boolean
    Private mViewItem As ListViewItem

    Public LANRERIAEvent As LANRERIAEventHandler
    ''' <summary>
    ''' Rebuilt by IniDataGrid and bound to DataGridMess; its rows are kept in the same order as the
    ''' project's Strecken, which IsChangedMessdaten relies on.
    ''' </summary>
    Private mDTable As DataTable
    ''' <summary>
    ''' Set once the close check has passed, so a later OnClosing call lets the form close without
    ''' asking again.
    ''' </summary>
    Private mToClose As Boolean

    Public Property Projekt() As JALDAVEX.clsLANRERIAProjekt
        Get
            Projekt = mPrj
        End Get
        Set(ByVal Value As JALDAVEX.clsLANRERIAProjekt)
            ' Must run before Load, because every view method reads mPrj; a negative KeyEichlinie
            ' means no calibration line is preselected.
            mPrj = Value
            mStrecken = mPrj.Strecken
            If mPrj.KeyEichlinie >= 0 Then
                mAktLinie = CType(gOptPrg.KalStrecken.Item(mPrj.KeyEichlinie), JALDAVEX.clsLANRERIALinie)
            Else
                mAktLinie = Nothing
            End If
        End Set
    End Property
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem Aufruf von InitializeComponent() hinzu

    End Sub

#End Region
    ''' <summary>
    ''' True only while Load runs, so checkbox handlers fired by HeaderToView do not touch the grid
    ''' before it exists.
    ''' </summary>
    Private mFirst As Boolean


#Region "Allgemeine Methoden"
    Private Sub frmEditMessungen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The order matters: the text boxes must be created before the labels so that
        ' grpHoehen.Controls indices 0 to MAXANZPFEILER-1 are the text boxes, and LinienToList
        ' sets the combo selection, which already calls IniDataGrid before the explicit call
        ' below.
        mFirst = True
        DataGridMess.ContextMenuStrip = Nothing 'stoppt DoubleClick ToggleExpandingMode
        DataGridMess.SelectionMode = DataGridViewSelectionMode.CellSelect
        CreateTBoxenDHoehen()
        CreateLBoxenDHoehen()
        MarkerTDHoehen()
        HeaderToView()
        LinienToList()
        IniDataGrid()

        mFirst = False
    End Sub

    ''' <summary>
    ''' Clears the group and adds the 12 height text boxes first. Example with width 70: boxes 0 to
    ''' 5 sit at x = 5, 85, ..., 405 on y = 30; box 6 resets x to 5 and moves down by 17 plus the
    ''' box height.
    ''' </summary>
    Private Sub CreateTBoxenDHoehen()
        grpHoehen.Controls.Clear()
        Dim Y, X, posX As Integer
        Y = 30
        For X = 0 To MAXANZPFEILER - 1
            Dim txtBox As New TextBox
            txtBox.Width = 70
            If X = MAXANZPFEILER \ 2 Then 'Group größer in 2 Zeile
                posX = 0
                Y = Y + 17 + txtBox.Height
            End If
            txtBox.Location = New Point(5 + posX, Y)
            grpHoehen.Controls.Add(txtBox)
            posX = posX + 10 + txtBox.Width
        Next X
    End Sub
    ''' <summary>
    ''' Adds one label per pillar after the text boxes, without clearing, using the same column
    ''' spacing as the text boxes but starting at y = 16 so each label sits above its box.
    ''' </summary>
    Private Sub CreateLBoxenDHoehen()
        Dim Y, X, posX As Integer
        Y = 16
        For X = 0 To MAXANZPFEILER - 1
            Dim lblBox As New Label
            lblBox.Width = 70
            lblBox.Text = "Pfeiler" & (X + 1).ToString
            If X = MAXANZPFEILER \ 2 Then 'Group größer in 2 Zeile
                posX = 0
                Y = Y + 15 + lblBox.Height
            End If
            lblBox.Location = New Point(5 + posX, Y)
            grpHoehen.Controls.Add(lblBox)
            posX = posX + 10 + lblBox.Width
        Next X
    End Sub
    ''' <summary>
    ''' Only the first MAXANZPFEILER controls are touched, which are the text boxes. When enabled,
    ''' boxes beyond the line's point count stay gray. Example: AnzahlPunkte = 4 makes boxes 0 to 3
    ''' white and editable and boxes 4 to 11 gray and disabled.
    ''' </summary>
    Private Sub SetDHoehen(ByVal status As Boolean)
        txtDHoeheInstr.Enabled = status
        txtDHoeheRef.Enabled = status
        grpHoehen.Enabled = status
        If status Then
            Dim X As Integer
            For X = 0 To MAXANZPFEILER - 1
                ' mAktLinie must not be Nothing here; MarkerTDHoehen only passes True when a line
                ' is set.
                If X > mAktLinie.AnzahlPunkte - 1 Then
                    grpHoehen.Controls.Item(X).BackColor = Color.LightGray
                    grpHoehen.Controls.Item(X).Enabled = False
                Else
                    grpHoehen.Controls.Item(X).BackColor = Color.White
                    grpHoehen.Controls.Item(X).Enabled = True
                End If
            Next X
        Else
            Dim X As Integer
            For X = 0 To MAXANZPFEILER - 1
                grpHoehen.Controls.Item(X).BackColor = Color.LightGray
                grpHoehen.Controls.Item(X).Enabled = status
            Next X
        End If
    End Sub

    ''' <summary>
    ''' Height fields are editable only when a calibration line is selected and the reduction
    ''' checkbox is off.
    ''' </summary>
    Private Sub MarkerTDHoehen()
        If Not mAktLinie Is Nothing Then
            If chkReduz.Checked Then
                SetDHoehen(False)
            Else
                SetDHoehen(True)
            End If
        Else
            SetDHoehen(False)
        End If
    End Sub
    ''' <summary>
    ''' ind starts at 0, so if no line's Key equals the project's KeyEichlinie, the first line is
    ''' selected. Setting SelectedIndex after Items.Clear raises cbLinien_SelectedIndexChanged,
    ''' which sets mAktLinie and builds the grid.
    ''' </summary>
    Private Sub LinienToList()
        Dim kalLinie As JALDAVEX.clsLANRERIALinie
        Dim X, ind As Integer
        ind = 0
        cbLinien.Items.Clear()
        cbLinien.Text = "Bitte wählen"
        If gOptPrg.KalStrecken.Count > 0 Then
            For X = 0 To gOptPrg.KalStrecken.Count - 1
                kalLinie = gOptPrg.KalStrecken.GetByIndex(X)
                cbLinien.Items.Add(kalLinie.Name)
                If kalLinie.Key = mPrj.KeyEichlinie Then
                    ind = X
                End If
            Next X
            cbLinien.SelectedIndex = ind
        End If
    End Sub
    Private Sub HeaderToView()
        txtKf.Text = mPrj.Kf
        txtK11.Text = mPrj.K11
        txtK12.Text = mPrj.K12
        txtK21.Text = mPrj.K21
        txtK22.Text = mPrj.K22
        txtSchiene.Text = mPrj.NameSchiene
        txtNameFreq.Text = mPrj.NameFreq
        txtDatumSchiene.Text = mPrj.DatumSchiene
        txtDatumFreq.Text = mPrj.DatumFreq

        txtDHoeheInstr.Text = mPrj.DHoeheInstr
        txtDHoeheRef.Text = mPrj.DHoeheRef
        txtTypInstr.Text = mPrj.TypInstr
        txtNrInstr.Text = mPrj.NrInstr
        txtAfgName.Text = mPrj.AfgName
        txtBeobachter.Text = mPrj.Beobachter
        txtAuswerter.Text = mPrj.Auswerter
        txtReflektor.Text = mPrj.Reflektor
        txtWetter.Text = mPrj.Wetter
        txtKommentar.Text = mPrj.Kommentar
        ' If the stored date cannot be converted, the picker keeps its current value.
        Try
            tmDate.Value = CDate(mPrj.Datum)
        Catch
        End Try
        txtNo.Text = mPrj.Bezugsbrechungszahl
        txtLo.Text = mPrj.Lo
        txtLambda.Text = mPrj.Lambda
        chkMetkor.Checked = mPrj.IsMetkor
        chkReduz.Checked = mPrj.IsReduz

        Dim X As Integer
        Dim value As String
        Dim dHoehe As JALDAVEX.clsERICHDHoehe
        Dim txtBox As TextBox
        ' Writes stored heights into text boxes by index; this relies on DHoehen3 holding at most
        ' MAXANZPFEILER entries, since later indices hold labels and the TextBox cast would fail.
        For X = 0 To mPrj.DHoehen3.Count - 1
            dHoehe = CType(mPrj.DHoehen3.Item(X), JALDAVEX.clsERICHDHoehe)
            value = dHoehe.Wert
            txtBox = CType(grpHoehen.Controls.Item(X), TextBox)
            txtBox.Text = value
        Next X

    End Sub
    ''' <summary>
    ''' Returns a run of underscores of the given length, for example 3 gives "___"; zero or
    ''' negative gives an empty string.
    ''' </summary>
    Private Function GetStrByAnzSP(ByVal anzSp As Integer) As String
        If anzSp > 0 Then
            GetStrByAnzSP = New String("_"c, anzSp)
        Else
            GetStrByAnzSP = ""
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the table rows from mStrecken, so unsaved grid edits are replaced by the stored
    ''' Strecken.
    ''' </summary>
    Private Sub StreckenToView()
        AddDTableRows(mDTable)
    End Sub
    Private Sub DeleteStrecke()
        If Not mAktStrecke Is Nothing Then
            mStrecken.Remove(mAktStrecke)
            mAktStrecke = Nothing
            StreckenToView()
        Else
            MsgBox("Erst Strecke auswählen")
        End If
    End Sub

    ''' <summary>
    ''' Reports a change when the row count differs; otherwise each stored Strecke compares itself
    ''' with the grid row at the same index, and the first difference returns True.
    ''' </summary>
    Public Function IsChangedMessdaten() As Boolean
        If mPrj.Strecken.Count() <> mDTable.Rows.Count Then
            Return True
        End If
        Dim X As Integer
        Dim strecke As clsLANRERIAStrecke
        Dim row As DataRow
        Dim changed As Boolean
        For X = 0 To mPrj.Strecken.Count() - 1
            strecke = CType(mPrj.Strecken.Item(X), clsLANRERIAStrecke)
            row = mDTable.Rows(X)
            changed = strecke.IsChangedRow(row, gOptPrg.AnzMaxMess)
            If changed Then
                Return True
            End If
        Next X
        Return False
    End Function
    ''' <summary>
    ''' The return value starts as False and is only ever set to True. Every comparison runs, even
    ''' after a difference is found.
    ''' </summary>
    Public Function IsChangedHeader() As Boolean
        If (mAktLinie IsNot Nothing) AndAlso (mPrj.KeyEichlinie <> mAktLinie.Key) Then
            IsChangedHeader = True
        End If
        If mPrj.Kf <> txtKf.Text Then
            IsChangedHeader = True
        End If
        If mPrj.K11 <> txtK11.Text Then
            IsChangedHeader = True
        End If
        If mPrj.K12 <> txtK12.Text Then
            IsChangedHeader = True
        End If
        If mPrj.K21 <> txtK21.Text Then
            IsChangedHeader = True
        End If
        If mPrj.K22 <> txtK22.Text Then
            IsChangedHeader = True
        End If
        If mPrj.NameSchiene <> txtSchiene.Text Then
            IsChangedHeader = True
        End If
        If mPrj.NameFreq <> txtNameFreq.Text Then
            IsChangedHeader = True
        End If
        If mPrj.DatumSchiene <> txtDatumSchiene.Text Then
            IsChangedHeader = True
        End If
        If mPrj.DatumFreq <> txtDatumFreq.Text Then
            IsChangedHeader = True
        End If
        If mPrj.DHoeheInstr <> txtDHoeheInstr.Text Then
            IsChangedHeader = True
        End If
        If mPrj.DHoeheRef <> txtDHoeheRef.Text Then
            IsChangedHeader = True
        End If
        If mPrj.TypInstr <> txtTypInstr.Text Then
            IsChangedHeader = True
        End If
        If mPrj.NrInstr <> txtNrInstr.Text Then
            IsChangedHeader = True
        End If
        If mPrj.AfgName <> txtAfgName.Text Then
            IsChangedHeader = True
        End If
        If mPrj.Beobachter <> txtBeobachter.Text Then
            IsChangedHeader = True
        End If
        If mPrj.Reflektor <> txtReflektor.Text Then
            IsChangedHeader = True
        End If
        If mPrj.Wetter <> txtWetter.Text Then
            IsChangedHeader = True
        End If
        If mPrj.IsMetkor <> chkMetkor.Checked Then
            IsChangedHeader = True
        End If
        If mPrj.IsReduz <> chkReduz.Checked Then
            IsChangedHeader = True
        End If
        If mPrj.Lo <> txtLo.Text Then
            IsChangedHeader = True
        End If
        If mPrj.Bezugsbrechungszahl <> txtNo.Text Then
            IsChangedHeader = True
        End If
        If mPrj.Lambda <> txtLambda.Text Then
            IsChangedHeader = True
        End If
        If mPrj.Auswerter <> txtAuswerter.Text Then
            IsChangedHeader = True
        End If
        If mPrj.Kommentar <> txtKommentar.Text Then
            IsChangedHeader = True
        End If
        Dim datum As Date
        Dim strDat As String
        ' A stored date that is not a valid date becomes an empty string, which never equals the
        ' picker's short date text, so it counts as a change.
        If IsDate(mPrj.Datum) Then
            datum = CDate(mPrj.Datum)
            strDat = datum.ToShortDateString
        Else
            strDat = ""
        End If
        If strDat <> tmDate.Value.ToShortDateString Then
            IsChangedHeader = True
        End If

        Dim X As Integer
        Dim txtBox As TextBox
        Dim dHoehe As clsERICHDHoehe
        Dim value As String
        For X = 0 To mPrj.DHoehen3.Count - 1
            txtBox = CType(grpHoehen.Controls.Item(X), TextBox)
            dHoehe = CType(mPrj.DHoehen3.Item(X), clsERICHDHoehe)
            value = dHoehe.Wert
            If value <> txtBox.Text Then
                IsChangedHeader = True
            End If
        Next X
    End Function
    ''' <summary>
    ''' Writes the controls straight into mPrj. It returns False before writing anything when no
    ''' calibration line is selected; numeric fields go through KToP.
    ''' </summary>
    Private Function HeaderFromView() As Boolean
        HeaderFromView = True
        If Not mAktLinie Is Nothing Then
            mPrj.KeyEichlinie = mAktLinie.Key
        Else
            MsgBox("Erst Kalibriereinrichtung auswählen")
            Return False
        End If

        mPrj.Kf = KToP(txtKf.Text)
        mPrj.K11 = KToP(txtK11.Text)
        mPrj.K12 = KToP(txtK12.Text)
        mPrj.K21 = KToP(txtK21.Text)
        mPrj.K22 = KToP(txtK22.Text)
        mPrj.NameSchiene = txtSchiene.Text
        mPrj.NameFreq = txtNameFreq.Text
        mPrj.DatumSchiene = txtDatumSchiene.Text
        mPrj.DatumFreq = txtDatumFreq.Text

        mPrj.DHoeheInstr = KToP(txtDHoeheInstr.Text)
        mPrj.DHoeheRef = KToP(txtDHoeheRef.Text)
        mPrj.TypInstr = txtTypInstr.Text
        mPrj.NrInstr = txtNrInstr.Text
        mPrj.AfgName = txtAfgName.Text
        mPrj.Beobachter = txtBeobachter.Text
        mPrj.Auswerter = txtAuswerter.Text
        mPrj.Reflektor = txtReflektor.Text
        mPrj.Wetter = txtWetter.Text
        mPrj.Kommentar = txtKommentar.Text
        mPrj.Datum = CStr(tmDate.Value)
        mPrj.Bezugsbrechungszahl = KToP(txtNo.Text)
        mPrj.Lo = KToP(txtLo.Text)
        mPrj.Lambda = KToP(txtLambda.Text)
        mPrj.IsMetkor = chkMetkor.Checked
        mPrj.IsReduz = chkReduz.Checked
        ' Heights are rebuilt from scratch: one entry per point of a non-rail line, and none for a
        ' rail line or when no line is set.
        mPrj.DHoehen3.Clear()
        If (mAktLinie IsNot Nothing) AndAlso (Not mAktLinie.IsSchiene) Then
            Dim X As Integer
            Dim dHoehe As clsERICHDHoehe
            Dim txtBox As TextBox
            For X = 0 To mAktLinie.AnzahlPunkte - 1
                txtBox = CType(grpHoehen.Controls.Item(X), TextBox)
                dHoehe = New clsERICHDHoehe()
                dHoehe.Wert = KToP(txtBox.Text)
                mPrj.DHoehen3.Add(dHoehe)
            Next X
        End If
    End Function

    ''' <summary>
    ''' Also runs during Load through LinienToList. A rail line ("Schiene") disables the coefficient
    ''' and rail fields, forces reduction on, hides the heights, and relabels the weather field as
    ''' rail temperature.
    ''' </summary>
    Private Sub cbLinien_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbLinien.SelectedIndexChanged
        Dim ind As Integer
        ind = cbLinien.SelectedIndex
        If ind >= 0 Then
            mAktLinie = gOptPrg.KalStrecken.getByIndex(ind)
            ' The grid is rebuilt on every line change, which reloads rows from mStrecken.
            IniDataGrid()
            If mAktLinie.IsSchiene Then
                txtSchiene.Enabled = False
                txtDatumSchiene.Enabled = False
                txtK11.Enabled = False
                txtK12.Enabled = False
                txtK21.Enabled = False
                txtK22.Enabled = False
                chkReduz.Checked = True
                chkReduz.Enabled = False
                grpHoehen.Visible = False
                lblWetter.Text = "Temp. Schiene [°C]"
            Else
                txtSchiene.Enabled = True
                txtDatumSchiene.Enabled = True
                txtK11.Enabled = True
                txtK12.Enabled = True
                txtK21.Enabled = True
                txtK22.Enabled = True
                chkReduz.Enabled = True
                grpHoehen.Visible = True
                lblWetter.Text = "Wetter"
            End If
        End If
        ' Called even when nothing is selected, so the height boxes follow the current line and
        ' the reduction state.
        MarkerTDHoehen()
    End Sub
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The flow: when mOK is False and header, project or grid data differ, the user is asked. Yes
    ''' saves, or cancels the close if validation or header reading fails. No closes without saving.
    ''' Cancel keeps the form open. A completed check sets mToClose and tells the owner the project
    ''' was closed.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        Dim res As Integer
        If mToClose Then
            'allways close
            Exit Sub
        End If
        If Not mOK Then
            ' Moving focus to the close button takes it away from the grid or text box being
            ' edited, which ends the edit before the comparisons read the values.
            cmdClose.Focus()
            ' Or (not OrElse) means all three checks are evaluated.
            If IsChangedHeader() Or mPrj.Changed Or IsChangedMessdaten() Then
                res = MsgBox("Daten des Verfahren " & mPrj.Name & " wurden verändert. Speichern?", MsgBoxStyle.YesNoCancel)
                If res = MsgBoxResult.Yes Then
                    If HeaderFromView() Then
                        Dim errCol As clsErrCol
                        errCol = GetStreckenFromView()
                        ' ShowErrCol3 returning False stops saving and keeps the form open.
                        If Not errCol Is Nothing Then
                            If Not ShowErrCol3(errCol) Then
                                e.Cancel = True
                                Exit Sub
                            End If
                        End If
                        errCol = mPrj.CheckData()
                        If Not errCol Is Nothing Then
                            If Not ShowErrCol3(errCol) Then
                                e.Cancel = True
                                Exit Sub
                            End If
                        End If
                        mPrj.Save()
                    Else
                        e.Cancel = True
                        Exit Sub
                    End If
                ElseIf res = MsgBoxResult.Cancel Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If
        mToClose = True
        TellToParent(clsLANRERIAEventArgs.ERICHEVENT_CLOSEPRJ_WITHOUTCHECK)
    End Sub
    Private Function IsTextOK() As Boolean
        Return True
    End Function

#End Region

    ''' <summary>
    ''' A new project is handed to the owner as a save-as request instead of being checked and saved
    ''' here; an existing project is written only if the header reads and the error display allows
    ''' it.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If HeaderFromView() Then
            Dim errCol As clsErrCol
            errCol = GetStreckenFromView()
            If Not errCol Is Nothing Then
                If Not ShowErrCol3(errCol) Then Exit Sub
            End If
            If mPrj.IsNewProjekt Then
                TellToParent(clsLANRERIAEventArgs.ERICHEVENT_SAVEAS)
            Else
                'Messdaten in Form Prüfen
                errCol = mPrj.CheckData()
                If Not errCol Is Nothing Then
                    If Not ShowErrCol3(errCol) Then
                        Exit Sub
                    End If
                End If
                mPrj.Save()
            End If
        End If

    End Sub
    Private Sub TellToParent(ByVal id As Integer)
        Dim argProject_changed As New clsLANRERIAEventArgs
        argProject_changed.Id = id
        ' LANRERIAEvent must be set by the owner before the form is activated or closed, since it is
        ' invoked without a check.
        LANRERIAEvent.Invoke(Me, argProject_changed)
    End Sub

    ''' <summary>
    ''' Makes this form's project the global current one, which ImportMessdaten relies on through
    ''' gOptPrg.AktPrj.
    ''' </summary>
    Friend Sub frmEditMessungen_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        gOptPrg.AktPrj = mPrj
        TellToParent(clsLANRERIAEventArgs.ERICHEVENT_PRJCHANGED)
    End Sub
    ''' <summary>
    ''' Copies the header controls into the project; the Boolean result is ignored.
    ''' </summary>
    Public Sub GetHeaderToObj()
        HeaderFromView()
    End Sub

    ''' <summary>
    ''' Builds a fresh table and binds it to the grid. Sorting is disabled so grid rows keep the
    ''' Strecken order that IsChangedMessdaten and GetStreckenFromView rely on. UpdateGrid needs the
    ''' bound columns to exist.
    ''' </summary>
    Private Sub IniDataGrid()
        mDTable = New DataTable("MessTable")
        IniDTable(mDTable, mPrj.IsSchiene)
        AddDTableRows(mDTable)
        DataGridMess.DataSource = mDTable
        Dim X As Integer
        Dim col As DataGridViewColumn
        For X = 0 To DataGridMess.Columns.Count - 1
            col = DataGridMess.Columns(X)
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next X
        UpdateGrid()
    End Sub
    ''' <summary>
    ''' Reset drops the old columns and rows. The column layout depends on whether the project is a
    ''' rail type and on AnzMaxMess. Example: not rail with AnzMaxMess = 5 gives Stand, Ziel, Mess 1
    ''' to 5 and four temperature/pressure columns, 11 in all; any value below 4 still gives three
    ''' Mess columns.
    ''' </summary>
    Private Sub IniDTable(ByVal rDTable As DataTable, ByVal Schiene As Boolean)
        Dim readOnlyField As Boolean
        rDTable.Reset()
        readOnlyField = False

        If Not Schiene Then
            rDTable.Columns.Add(CreateDCol(SP_STAND, readOnlyField))
        End If
        rDTable.Columns.Add(CreateDCol(SP_ZIEL, readOnlyField))
        rDTable.Columns.Add(CreateDCol(SP_STRECKE1, readOnlyField))
        rDTable.Columns.Add(CreateDCol(SP_STRECKE2, readOnlyField))
        rDTable.Columns.Add(CreateDCol(SP_STRECKE3, readOnlyField))
        If gOptPrg.AnzMaxMess >= 4 Then
            rDTable.Columns.Add(CreateDCol(SP_STRECKE4, readOnlyField))
            If gOptPrg.AnzMaxMess >= 5 Then
                rDTable.Columns.Add(CreateDCol(SP_STRECKE5, readOnlyField))
                If gOptPrg.AnzMaxMess >= 6 Then
                    rDTable.Columns.Add(CreateDCol(SP_STRECKE6, readOnlyField))
                End If
            End If
        End If

        rDTable.Columns.Add(CreateDCol(SP_TEMP1, readOnlyField))
        rDTable.Columns.Add(CreateDCol(SP_TEMP2, readOnlyField))
        rDTable.Columns.Add(CreateDCol(SP_DRUCK1, readOnlyField))
        rDTable.Columns.Add(CreateDCol(SP_DRUCK2, readOnlyField))
    End Sub
    ''' <summary>
    ''' Clears the rows and appends one per Strecke in collection order.
    ''' </summary>
    Private Sub AddDTableRows(ByVal rDTable As DataTable)
        Dim X As Integer
        Dim strecke As clsLANRERIAStrecke
        rDTable.Rows.Clear()
        If mStrecken.Count > 0 Then
            For X = 0 To mStrecken.Count - 1
                strecke = CType(mStrecken.Item(X), clsLANRERIAStrecke)
                CreateDTableRow(rDTable, strecke)
            Next X
        End If
    End Sub
    Private Sub CreateDTableRow(ByVal rDTable As DataTable, ByVal rStrecke As clsLANRERIAStrecke)
        Dim row As DataRow
        row = rDTable.NewRow()
        ' Rail tables have no Stand column, so writing to it fails and is ignored.
        Try
            row(SP_STAND) = rStrecke.Stand
        Catch
        End Try
        row(SP_ZIEL) = rStrecke.Ziel
        row(SP_STRECKE1) = rStrecke.Mess1
        row(SP_STRECKE2) = rStrecke.Mess2
        row(SP_STRECKE3) = rStrecke.Mess3
        ' Mess columns are written under the same AnzMaxMess thresholds used in IniDTable, so
        ' every written column exists.
        If gOptPrg.AnzMaxMess >= 4 Then
            row(SP_STRECKE4) = rStrecke.Mess4
            If gOptPrg.AnzMaxMess >= 5 Then
                row(SP_STRECKE5) = rStrecke.Mess5
                If gOptPrg.AnzMaxMess >= 6 Then
                    row(SP_STRECKE6) = rStrecke.Mess6
                End If
            End If
        End If

        row(SP_TEMP1) = rStrecke.TempA
        row(SP_TEMP2) = rStrecke.TempE
        row(SP_DRUCK1) = rStrecke.DruckA
        row(SP_DRUCK2) = rStrecke.DruckE
        rDTable.Rows.Add(row)
    End Sub


    ''' <summary>
    ''' All columns hold strings; the default "" means new grid rows start with empty strings
    ''' instead of DBNull.
    ''' </summary>
    Private Function CreateDCol(ByVal Cap As String, ByVal ROnly As Boolean) As DataColumn
        Dim col As DataColumn
        col = New DataColumn
        col.DataType = System.Type.GetType("System.String")
        col.ColumnName = Cap
        col.ReadOnly = ROnly
        col.AllowDBNull = True
        col.DefaultValue = ""
        Return col
    End Function

    ''' <summary>
    ''' A single Strecke instance checks every row. Each row's errors are labelled with a 1-based
    ''' row number, and Nothing is returned when no row has errors.
    ''' </summary>
    Private Function CheckStreckenFromView() As clsErrCol
        Dim errCol As New clsErrCol
        Dim rowCount As Integer
        Dim row As DataRow
        Dim checkErrCol As clsErrCol
        Dim x As New clsLANRERIAStrecke

        For Each row In mDTable.Rows
            checkErrCol = x.CheckRow(row)
            rowCount += 1
            If Not checkErrCol Is Nothing Then
                checkErrCol.Name = "Fehler in Zeile " & rowCount
                errCol.Add(checkErrCol)
            End If
        Next

        If errCol.Count = 0 Then
            errCol = Nothing
        End If
        CheckStreckenFromView = errCol
    End Function
    ''' <summary>
    ''' Replaces the project's Strecken with new objects read from each grid row in order.
    ''' </summary>
    Private Function GetStreckenFromView() As clsErrCol
        Dim strecke As clsLANRERIAStrecke
        Dim row As DataRow

        mPrj.Strecken.Clear()
        For Each row In mDTable.Rows
            strecke = New clsLANRERIAStrecke
            strecke.ReadFromRow(row, gOptPrg.AnzMaxMess)
            mPrj.Strecken.Add(strecke)
        Next
        GetStreckenFromView = Nothing
    End Function

    ''' <summary>
    ''' Reads header and rows into the project even when no calibration line is set, since
    ''' HeaderFromView's result is not checked.
    ''' </summary>
    Public Function GetDaten() As clsErrCol
        HeaderFromView()
        GetDaten = GetStreckenFromView()
    End Function

    Private Sub Panel2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel2.Resize
        DataGridMess.Top = RAND
        DataGridMess.Left = RAND
        ' The grid keeps a margin of RAND pixels and leaves room for the button panel. Example: a
        ' 528 × 234 panel with a 73-high Panel3 gives a grid 512 wide and 145 high.
        DataGridMess.Width = Panel2.ClientSize.Width - 2 * RAND
        DataGridMess.Height = Panel2.ClientSize.Height - 2 * RAND - Panel3.Height
    End Sub

    ''' <summary>
    ''' Centers the three buttons at 1/4, 2/4 and 3/4 of the form width. Example: form width 800 and
    ''' button width 100 give Left values 150, 350 and 550.
    ''' </summary>
    Private Sub frmEditMessungen_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim width As Single
        width = Me.Size.Width / 4
        cmdSave.Left = width - cmdSave.Width / 2
        cmdClose.Left = 2 * width - cmdClose.Width / 2
        cmdImport.Left = 3 * width - cmdImport.Width / 2
    End Sub

    ''' <summary>
    ''' Runs the row check alone and shows either the collected errors or a confirmation.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim errCol As clsErrCol
        errCol = CheckStreckenFromView()
        If Not errCol Is Nothing Then
            ShowErrCol3(errCol)
        Else
            MsgBox("Strecken OK")
        End If
    End Sub

    ''' <summary>
    ''' Skipped during Load; afterwards toggling reduction enables or disables the height fields.
    ''' </summary>
    Private Sub chkReduz_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkReduz.CheckedChanged
        If Not mFirst Then
            MarkerTDHoehen()
        End If
    End Sub

    ''' <summary>
    ''' Skipped during Load, when the grid columns UpdateGrid looks up by name do not exist yet.
    ''' </summary>
    Private Sub chkMetkor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMetkor.CheckedChanged
        If Not mFirst Then
            UpdateGrid()
        End If
    End Sub
    ''' <summary>
    ''' Adds a text column style mapped to the given DataTable column, with "_y" appended to its
    ''' header text.
    ''' </summary>
    Private Sub AddDGTBC(ByVal ts As DataGridTableStyle, ByVal name As String)
        Dim textColumn As DataGridTextBoxColumn = New DataGridTextBoxColumn
        textColumn.MappingName = name
        textColumn.HeaderText = name & "_y"
        ts.GridColumnStyles.Add(textColumn)
    End Sub
    ''' <summary>
    ''' Builds a table style for "MessTable" with the same columns and conditions as IniDTable.
    ''' </summary>
    Private Function CreateDGTS() As DataGridTableStyle
        Dim ts As New DataGridTableStyle
        ts.MappingName = "MessTable"
        If Not mPrj.IsSchiene Then
            AddDGTBC(ts, SP_STAND)
        End If
        AddDGTBC(ts, SP_ZIEL)
        AddDGTBC(ts, SP_STRECKE1)
        AddDGTBC(ts, SP_STRECKE2)
        AddDGTBC(ts, SP_STRECKE3)
        If gOptPrg.AnzMaxMess >= 4 Then
            AddDGTBC(ts, SP_STRECKE4)
            If gOptPrg.AnzMaxMess >= 5 Then
                AddDGTBC(ts, SP_STRECKE5)
                If gOptPrg.AnzMaxMess >= 6 Then
                    AddDGTBC(ts, SP_STRECKE6)
                End If
            End If
        End If

        AddDGTBC(ts, SP_TEMP1)
        AddDGTBC(ts, SP_TEMP2)
        AddDGTBC(ts, SP_DRUCK1)
        AddDGTBC(ts, SP_DRUCK2)
        Return ts
    End Function
    ''' <summary>
    ''' With meteorological correction checked, the temperature and pressure columns become
    ''' read-only and gray; otherwise they are editable and white.
    ''' </summary>
    Private Sub UpdateGrid()
        Dim color As Color
        Dim locked As Boolean = chkMetkor.Checked
        If Not locked Then
            color = Color.White
        Else
            color = Color.LightGray
        End If
        Dim col As DataGridViewColumn
        Dim style As DataGridViewCellStyle
        col = DataGridMess.Columns(SP_DRUCK1)
        col.ReadOnly = locked
        style = col.DefaultCellStyle
        style.BackColor = color

        col = DataGridMess.Columns(SP_DRUCK2)
        col.ReadOnly = locked
        style = col.DefaultCellStyle
        style.BackColor = color

        col = DataGridMess.Columns(SP_TEMP1)
        col.ReadOnly = locked
        style = col.DefaultCellStyle
        style.BackColor = color

        col = DataGridMess.Columns(SP_TEMP2)
        col.ReadOnly = locked
        style = col.DefaultCellStyle
        style.BackColor = color

        DataGridMess.Update()
    End Sub

    ''' <summary>
    ''' Reads the current cell's value as a string and resets the cell to "" if that conversion
    ''' fails.
    ''' </summary>
    Private Sub DataGridMess_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridMess.CellValueChanged
        Dim dgvCC As DataGridViewCell
        dgvCC = DataGridMess.CurrentCell
        Try
            Dim str As String
            str = CStr(dgvCC.Value)
        Catch
            dgvCC.Value = ""
        End Try
    End Sub

    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        FileDiaOpen.FileName = ""
        FileDiaOpen.InitialDirectory = gOptPrg.DirMess
        FileDiaOpen.Filter = "LANRERIA-Messdaten-Dateien (.DAT)|*.DAT|Alle Dateien (*.*)|*.*"
        If FileDiaOpen.ShowDialog() = DialogResult.OK Then
            If FileDiaOpen.FileName <> "" Then
                ImportMessdaten(FileDiaOpen.FileName)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The import goes through the global current project, set in Activated. On error it shows the
    ''' errors and leaves the grid unchanged; on success it reloads the grid rows from mStrecken.
    ''' </summary>
    Private Sub ImportMessdaten(ByVal FileIn As String)
        Dim errCol As clsErrCol = gOptPrg.AktPrj.Messung.ImportBeob(FileIn)
        If errCol IsNot Nothing Then
            ShowErrCol2(errCol)
            Exit Sub
        End If
        StreckenToView()
    End Sub
End Class
