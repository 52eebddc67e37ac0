' Main MDI window of the program: its menus and toolbar create, open, save and close projects kept
' in the shared gOptPrg object, and most commands act on its active project AktPrj. Child windows
' are found again by their titles, which join a fixed window name with a project name, so Save As
' retitles the project's window to keep later lookups matching. New and opened projects go into
' gOptPrg first and then get a Messdaten window, while saving and evaluation first pull that
' window's edits into the project and check them. Errors gathered in mErr or returned as clsErrCol
' appear in one reused info window. PrgAktView refreshes menus, title, recent files and the
' project chooser after each change of projects, and closing the main window is cancelled while a
' project window stays open.
Imports System.Windows.Forms
Imports System.Drawing
Imports JaldaVex


Public Class frmLANRERIA
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Builds the dynamic tail of the project menu: four hidden recent-file items, a hidden
    ''' separator, then the exit item, so mViewRecFiles holds five items, indices 0 to 3 for file
    ''' paths and index 4 for the separator.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Dim i As Integer
        Dim mi As MenuItem


        For i = 0 To 3
            mi = MenPrj.MenuItems.Add("RecFile" & i.ToString, AddressOf MenRecentFiles_Click)
            mi.Visible = False
            mViewRecFiles.Add(mi)
        Next
        mi = MenPrj.MenuItems.Add("-")
        mi.Visible = False
        mViewRecFiles.Add(mi)
        MenPrj.MenuItems.Add("Programm beenden", AddressOf MenEnde_Click)
    End Sub

#End Region

#Region "Deklarationen"
    Private Const PRGNAME = "LANRERIA"

    ''' <summary>
    ''' These titles double as lookup keys for FindMdiFrm; a Messdaten window appends a space and
    ''' the project name, e.g. "Messdaten Verf1".
    ''' </summary>
    Private Const WINNAME_INFO As String = "Infofenster"
    Private Const WINNAME_STRECKEN As String = "Messdaten"
    Private Const WINNAME_EICHEINRICHTUNGEN As String = "Kalibriereinrichtungen"

    ''' <summary>
    ''' Positions of the buttons in TB.Buttons; TB_ButtonClick maps a clicked button's index onto
    ''' these values, so they have to follow the button order of the toolbar.
    ''' </summary>
    Const TB_NEW = 0
    Const TB_OPEN = 1
    Const TB_SAVE = 2
    Const TB_LINIEN = 3
    Const TB_HELP = 4
    Const TB_EXIT = 5
#End Region
    ''' <summary>
    ''' Shared error collection of the project commands; PrjNeu and PrjOpen clear it before they
    ''' start, so its messages belong to the latest of those commands.
    ''' </summary>
    Private mErr As New clsErrCol
    Private mFilename As String

    ''' <summary>
    ''' Recent-file menu items created in the constructor, reused by AktViewRecentFiles rather than
    ''' recreated.
    ''' </summary>
    Private mViewRecFiles As New ArrayList
    ''' <summary>
    ''' Messdaten window the latest save or Save As worked with; SavePrjAs looks it up again and
    ''' retitles it after saving under a new name.
    ''' </summary>
    Private mAktFrmMess As Form

    ''' <summary>
    ''' mProtStatus is set once on load, and PrintDoc_BeginPrint copies it into mAktProtStatus at
    ''' the start of each print.
    ''' </summary>
    Private mProtStatus As Long
    Private mAktProtStatus As Long
    ''' <summary>
    ''' Read by the Load handler: a file name set before the form loads is opened at start, while an
    ''' empty one shows the logo instead.
    ''' </summary>
    Public Property Filename() As String
        Get
            Return mFilename
        End Get
        Set(ByVal value As String)
            mFilename = value
        End Set
    End Property

    Private Sub frmLANRERIA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim err As New clsErrCol

        mProtStatus = 7
        mAktProtStatus = mProtStatus
        If Filename = "" Then
            ShowLogo()
        End If
        ' Menus and title are set for the current project state before the start file is opened; a
        ' successful PrjOpen refreshes them again.
        PrgAktView()
        If Filename <> "" Then
            PrjOpen(Filename)
        End If
        err = Nothing
    End Sub
    Private Sub MenPrjOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenPrjOpen.Click
        FileDiaOpen.FileName = ""
        FileDiaOpen.InitialDirectory = gOptPrg.DirMess
        FileDiaOpen.Filter = "LANRERIA-Projektdateien (.ERI)|*.ERI|Alle Dateien (*.*)|*.*"
        If FileDiaOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
            If FileDiaOpen.FileName <> "" Then
                PrjOpen(FileDiaOpen.FileName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates an unsaved project with a numbered default file name from the options: with
    ''' AnzAdminProjekte = 2 the name becomes "Verfahren3" followed by SUFFIX_ERI, and observer,
    ''' task and evaluator names are copied from gOptPrg.
    ''' </summary>
    Private Sub PrjNeu()
        Dim Prj As clsLANRERIAProjekt

        mErr.Clear()

        Prj = New clsLANRERIAProjekt
        Prj.OptPrg = gOptPrg
        Prj.Filename = "Verfahren" & (gOptPrg.AnzAdminProjekte + 1).ToString & SUFFIX_ERI
        Prj.Beobachter = gOptPrg.Beobachter
        Prj.AfgName = gOptPrg.AfgName
        Prj.Auswerter = gOptPrg.Auswerter
        ' Open windows first write their header fields into their objects, so the new project
        ' takes the header of the active project as currently edited.
        If Not gOptPrg.AktPrj Is Nothing Then
            GetHeadersToObj()
            Prj.GetHeaderFrom(gOptPrg.AktPrj)
        End If
        ' Registered in gOptPrg before PrgAktView and ShowMessdaten, which both read the projects
        ' from there.
        gOptPrg.AddProjekt(Prj)

        PrgAktView()
        ShowMessdaten(Prj)

        If mErr.Count > 0 Then
            ShowErrCol(mErr)
            MsgBox("Fehler beim Laden der Kalibrierdaten" & vbNewLine & "Bitte Infofenster lesen")
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Loads a file into a new project object, rejects it on a non-zero error code or when a
    ''' project of the same Name is already open, and otherwise registers it, adds the file to the
    ''' recent list and shows its Messdaten window.
    ''' </summary>
    Private Sub PrjOpen(ByVal Filename As String)
        On Error GoTo L0

        Dim PrjNext As clsLANRERIAProjekt
        Dim PrjX As clsLANRERIAProjekt
        Dim i As Long
        Dim tmpErr As clsErrCol
        Dim tmpStr As String

        mErr.Clear()


        PrjNext = New clsLANRERIAProjekt
        PrjNext.OptPrg = gOptPrg
        tmpErr = PrjNext.OpenProjekt(Filename)

        ' A returned collection with ErrCode 0 carries only warnings and the project is kept; any
        ' other code discards the project.
        If tmpErr IsNot Nothing Then
            If tmpErr.ErrCode = 0 Then
                tmpErr.Name = "Warnung "
            Else
                tmpErr.Name = "Fehler "
            End If
            tmpErr.Name &= " beim Lesen der Vefahrensdatei " & Filename
            mErr.Add(tmpErr)
            If tmpErr.ErrCode <> 0 Then
                PrjNext = Nothing
                GoTo L1
            End If
        End If

        ' Duplicates are detected by project Name, not by file path, so two files whose projects
        ' carry the same Name cannot be open together.
        If gOptPrg.Projekte.Count > 0 Then
            For i = 0 To gOptPrg.Projekte.Count - 1
                PrjX = gOptPrg.Projekte(i)
                If PrjX.Name = PrjNext.Name Then
                    mErr.AddString("Verfahren " & PrjNext.Name & " bereits geöffnet")
                    GoTo L1
                End If
            Next
        End If
        gOptPrg.AddProjekt(PrjNext)

        ' Only a file that was added reaches the recent list, and the options are saved at once so
        ' the list persists.
        gOptPrg.RecentFiles.AddFile(Filename)
        gOptPrg.SaveOptions()
        PrgAktView()
        ShowMessdaten(PrjNext)
' Runtime errors jump here, and the success path also falls through to here. Either way, any
' warnings collected from a readable file, and a runtime error, are shown.
L0:
        If Err.Number <> 0 Then mErr.AddString(Err.Description)
        If mErr.Count > 0 Then
            mErr.Name = "Fehler beim Öffnen des Projektes " & PrjNext.Name
            ShowErrCol(mErr)
            ' ErrCode ERRCOL_ERROR on the collected errors selects the "Fehler" text; any other code
            ' selects "Warnungen".
            If mErr.ErrCode = clsErrCol.ERRCOL_ERROR Then
                tmpStr = "Fehler"
            Else
                tmpStr = "Warnungen"
            End If
            MsgBox(tmpStr & " beim Lesen der Kalibrierdaten " & vbNewLine & "Bitte Infofenster lesen")
            Exit Sub
        End If
' Reached only through GoTo after a rejected file or a duplicate name; the normal path either
' leaves at Exit Sub above or arrives here with mErr empty.
L1:
        If mErr.Count > 0 Then
            ShowErrCol(mErr)
            MsgBox("Fehler beim Laden der Kalibrierdaten" & vbNewLine & "Bitte Infofenster lesen")

        End If
    End Sub
    ''' <summary>
    ''' Close all open Projects
    ''' </summary>
    ''' <returns>Closing porject was NOT successfull (false)</returns>
    ''' <remarks></remarks>
    Private Function PrjCloseAll() As Boolean
        Dim Cnt As Integer
        Dim i As Integer
        Dim PrjX As clsLANRERIAProjekt
        Dim PrjName As String

        ' Returns True when every project was closed or none was open, and False as soon as one
        ' Messdaten window stays open, leaving the remaining projects open.
        If gOptPrg.Projekte.Count > 0 Then
            Cnt = gOptPrg.Projekte.Count
            ' Each pass closes the windows of the current active project; its Messdaten window
            ' closes the project in turn (event 7), and the next one becomes active. If that window
            ' is still open afterwards (it refused to close), False is returned.
            For i = 0 To Cnt - 1
                PrjX = gOptPrg.Projekte(0)
                PrjName = gOptPrg.AktPrj.Name
                ClosePrjWindows(PrjName)
                If Not FindMdiFrm(WINNAME_STRECKEN & " " & PrjName) Is Nothing Then
                    Return False
                End If
            Next
            ' Reached only after every pass closed its window; whatever gOptPrg still holds is
            ' cleared.
            gOptPrg.CloseAllProjekte()
        End If
        PrgAktView()
        mErr.Clear()
        PrjCloseAll = True
    End Function
    ''' <summary>
    ''' Closes the active project without asking about unsaved changes: it is removed from gOptPrg
    ''' first, then its windows are closed by name; with no active project the function returns the
    ''' default False.
    ''' </summary>
    Private Function PrjClose() As Boolean
        Dim i As Integer
        Dim PrjX As clsLANRERIAProjekt
        Dim PrjName As String

        If gOptPrg.AktPrj IsNot Nothing Then
            PrjName = gOptPrg.AktPrj.Name
            gOptPrg.ClosePrjByRef(gOptPrg.AktPrj)
            ClosePrjWindows(PrjName)
            PrgAktView()
            Return True
        End If
    End Function
    ''' <summary>
    ''' Close the project by Ref
    ''' </summary>
    ''' <param name="rPrj">The Projectobject to be closed</param>
    ''' <returns>true, if the Projekt was closed</returns>
    ''' <remarks></remarks>
    Private Function PrjCloseByRef(ByVal rPrj As clsLANRERIAProjekt) As Boolean
        Dim PrjX As clsLANRERIAProjekt
        Dim PrjName As String
        Dim mb As Integer


        ' Asks before discarding unsaved changes, and Cancel returns False with everything left
        ' open; this method itself only closes the project's windows and does not remove the
        ' project from gOptPrg.
        If rPrj Is Nothing = False Then

            If rPrj.Changed Then
                mb = MsgBox("Verfahren " & rPrj.Filename & " geändert, ohne Speicherung schließen?", MsgBoxStyle.OkCancel)
                If mb = MsgBoxResult.Cancel Then Return False
            End If
            PrjName = rPrj.Name
            ClosePrjWindows(PrjName)
            Return True
        Else
            ' Nothing to close counts as success.
            mErr.Clear()
            Return True
        End If
    End Function
    ''' <summary>
    ''' Keeps a single info window: a new one gets the collection before Show, an existing one gets
    ''' the new collection and redraws via ShowTree before coming to the front; any runtime error
    ''' jumps to L0 and is dropped.
    ''' </summary>
    Private Sub ShowErrCol(ByRef colErr As clsErrCol)

        On Error GoTo L0

        Dim tmpForm As Form
        Dim InfoForm As frmErrCol
        tmpForm = FindMdiFrm(WINNAME_INFO)
        If tmpForm Is Nothing Then
            InfoForm = New frmErrCol
            InfoForm.Err = colErr
            InfoForm.Text = WINNAME_INFO
            InfoForm.MdiParent = Me
            InfoForm.Show()
        Else
            InfoForm = tmpForm
            InfoForm.Err = colErr
            InfoForm.ShowTree()
            InfoForm.BringToFront()
        End If
L0:
    End Sub

    ''' <summary>
    ''' Find all MDI-Children with Projectname in ther Text
    ''' </summary>
    ''' <param name="PrjName">The Name to be found</param>
    ''' <returns>Form = FoundForm, nothing = there was no Form</returns>
    ''' <remarks></remarks>
    Private Function FindPrjWindow(ByVal PrjName As String) As Form
        ' Substring match in MdiChildren order: the first child whose title contains the text
        ' wins, so "Messdaten A" also matches a window titled "Messdaten AB".
        Dim frm As Form

        For Each frm In Me.MdiChildren
            If frm.Text.IndexOf(PrjName) >= 0 Then
                Return frm
            End If

        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Exact title match, first hit in MdiChildren order; Nothing when no child carries that title.
    ''' </summary>
    Private Function FindMdiFrm(ByVal titel As String) As Form
        Dim frm As Form

        For Each frm In Me.MdiChildren
            If frm.Text = titel Then
                Return frm
            End If
        Next

        Return Nothing
    End Function

    Private Sub MenPrjSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenPrjSave.Click
        ' Saves the active project after pulling in its window edits; a project never saved goes
        ' through Save As.
        SavePrjByRef_InklEditdaten(gOptPrg.AktPrj)
    End Sub


    ''' <summary>
    ''' Gets the MdiChildWindow of a Project 
    ''' </summary>
    ''' <param name="rPrj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetWindowByPrjRef(ByVal rPrj As clsLANRERIAProjekt) As Form
        ' Nothing for a Nothing project or when no child title contains the project's Messdaten
        ' title.
        Dim frmM As Form = Nothing

        If rPrj IsNot Nothing Then
            frmM = FindPrjWindow(WINNAME_STRECKEN & " " & rPrj.Name)
        End If
        GetWindowByPrjRef = frmM

    End Function
    ''' <summary>
    ''' Get data from Form and Check
    ''' </summary>
    ''' <param name="frm">MdiParent Window (EditMessungen)</param>
    ''' <returns>true, if all went well</returns>
    ''' <remarks></remarks>
    Private Function GetDataFromFormAndCheck(ByVal frm As Form) As Boolean
        ' Two stages: the Messdaten window writes its edits into the project through GetDaten,
        ' then the active project checks its data; when a stage returns errors and ShowErrCol3
        ' answers False, the method stops with False, and with frm Nothing only the project check
        ' runs.
        Dim errCol As clsErrCol
        Dim FrmEditMess As frmEditMessungen

        If frm Is Nothing = False Then
            ' Implicit conversion, so frm has to be a frmEditMessungen window.
            FrmEditMess = frm
            errCol = FrmEditMess.GetDaten()
            If errCol IsNot Nothing Then
                If ShowErrCol3(errCol) = False Then
                    Return False
                End If
            End If

        End If

        ' The check always runs on gOptPrg.AktPrj, not on the project behind frm.
        errCol = gOptPrg.AktPrj.CheckData()
        If errCol IsNot Nothing Then
            If ShowErrCol3(errCol) = False Then
                Return False
            End If
        End If
        Return True
    End Function

    Private Sub SavePrjByRef_InklEditdaten(ByVal rPrj As clsLANRERIAProjekt)
        'Find the corresponding Window
        Dim frmM As Form

        frmM = GetWindowByPrjRef(rPrj)
        If frmM IsNot Nothing Then
            mAktFrmMess = frmM
            If GetDataFromFormAndCheck(frmM) Then
                ' SavePrjAs works on gOptPrg.AktPrj; the only caller passes that same project.
                If Not rPrj.IsNewProjekt Then
                    rPrj.Save()
                Else
                    SavePrjAs()
                End If
            End If
        Else
            ' With no Messdaten window open, there are no form edits to collect, so the project is
            ' saved without the check; a new one still goes through Save As.
            If Not rPrj.IsNewProjekt Then rPrj.Save() Else SavePrjAs()
        End If

    End Sub

    Private Sub SavePrjAs_InklEditdaten()
        mAktFrmMess = GetWindowByPrjRef(gOptPrg.AktPrj)
        ' A failed check cancels Save As before the file dialog appears.
        If GetDataFromFormAndCheck(mAktFrmMess) Then
            SavePrjAs()
        End If
    End Sub

    ''' <summary>
    ''' Lets the user choose a new file, saves the active project there and retitles its Messdaten
    ''' window from the project's Name so title lookups keep matching.
    ''' </summary>
    Private Sub SavePrjAs()
        FileDiaSave.InitialDirectory = gOptPrg.DirMess
        FileDiaSave.FileName = ""
        FileDiaSave.Filter = "LANRERIA-Projektdateien (.ERI)|*.ERI|Alle Dateien (*.*)|*.*"
        If FileDiaSave.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If FileDiaSave.FileName <> "" Then
                mAktFrmMess = GetWindowByPrjRef(gOptPrg.AktPrj)
                gOptPrg.AktPrj.SaveAs(FileDiaSave.FileName)
                ' The recent list and options are updated only when a Messdaten window exists for
                ' the project.
                If mAktFrmMess IsNot Nothing Then
                    mAktFrmMess.Text = WINNAME_STRECKEN & " " & gOptPrg.AktPrj.Name
                    gOptPrg.RecentFiles.AddFile(gOptPrg.AktPrj.Filename)
                    gOptPrg.SaveOptions()
                    AktViewRecentFiles()
                End If
                Me.Text = PRGNAME & " -  " & gOptPrg.AktPrj.Filename
            End If
        End If
    End Sub

    Private Sub MenGrundeinstellungen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenGrundeinstellungen.Click
        Dim frmE As New frmEditOptPrg

        ' The dialog is handed gOptPrg, and on OK the recent-file menu is rebuilt from it.
        frmE.Opt = gOptPrg
        If frmE.ShowDialog() = Windows.Forms.DialogResult.OK Then
            AktViewRecentFiles()
        End If

    End Sub

    Private Sub MenEnde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Goes through OnClosing, so a project window that stays open still stops the exit.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Central refresh after any project change: menu states, the save button, window title,
    ''' recent-file items and the project chooser all follow whether gOptPrg has an active project.
    ''' </summary>
    Private Sub PrgAktView()
        Dim mi As MenuItem

        ' The save button and the Bearbeiten menu are hidden first, and both are shown again only
        ' while a project is active.
        TB.Buttons(TB_SAVE).Visible = False
        MenWork.Visible = False
        If Not gOptPrg.AktPrj Is Nothing Then
            MenView.Visible = True
            MenWork.Visible = True
            MenPrjClose.Enabled = True
            MenCloseAllPrj.Enabled = True

            TB.Buttons(TB_SAVE).Visible = True
            MenPrjSave.Enabled = True
            MenPrjSaveAs.Enabled = True
            Me.Text = PRGNAME & " -  " & gOptPrg.AktPrj.Filename
            PrjAktView()

        Else
            MenView.Visible = False
            MenPrjSave.Enabled = False
            MenPrjSaveAs.Enabled = False
            MenPrjClose.Enabled = False
            MenCloseAllPrj.Enabled = False
            Me.Text = PRGNAME & " - Keine Kalibrierdaten geladen"
        End If
        AktViewRecentFiles()
        AktViewProjekte()
    End Sub
    ''' <summary>
    ''' The chooser is rebuilt from scratch and shown only with at least two open projects; each
    ''' item is titled with its index and the project Name, e.g. "0 Verf1", which
    ''' MenViewMessdaten_Click parses back.
    ''' </summary>
    Private Sub AktViewProjekte()
        Dim i As Integer
        Dim mi As MenuItem
        Dim Prj As clsLANRERIAProjekt

        MenChoosePrj.Visible = False
        MenChoosePrj.MenuItems.Clear()
        If gOptPrg.Projekte.Count > 1 Then
            MenChoosePrj.Visible = True

            For i = 0 To gOptPrg.Projekte.Count - 1
                Prj = gOptPrg.Projekte(i)
                mi = MenChoosePrj.MenuItems.Add(i.ToString & " " & Prj.Name, AddressOf MenViewMessdaten_Click)
                mi.Visible = True
            Next
        End If

    End Sub

    Private Sub MenViewMessdaten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Index As Integer
        Dim mi As MenuItem
        Dim prj As clsLANRERIAProjekt

        mi = sender
        ' The first two characters carry the index: "3 Verf1" gives "3 ", trimmed to "3", and "12
        ' Verf2" gives "12"; the string converts implicitly to Integer and selects the project in
        ' gOptPrg.Projekte.
        Index = Trim(mi.Text.Substring(0, 2))

        prj = gOptPrg.Projekte(Index)
        ShowMessdaten(prj)
    End Sub


    ''' <summary>
    ''' Opens or reuses the project's Messdaten window; a new window also gets a delegate to
    ''' OnLANRERIAEvent, through which it reports back to this form, and any runtime error is
    ''' dropped at L0.
    ''' </summary>
    Private Sub ShowMessdaten(ByVal rPrj As clsLANRERIAProjekt)
        On Error GoTo L0
        Dim tmpForm As Form
        Dim frmM As frmEditMessungen

        ' Window titles act as lookup keys.
        tmpForm = FindMdiFrm(WINNAME_STRECKEN & " " & rPrj.Name)
        If tmpForm Is Nothing Then
            frmM = New frmEditMessungen
            frmM.Projekt = rPrj
            frmM.LANRERIAEvent = New LANRERIAEventHandler(AddressOf Me.OnLANRERIAEvent)
            frmM.Text = WINNAME_STRECKEN & " " & rPrj.Name
            frmM.MdiParent = Me
            frmM.Show()
        Else
            frmM = tmpForm
            frmM.Projekt = rPrj
            frmM.Activate()
        End If

L0:
    End Sub

    ''' <summary>
    ''' Hides all five items, then shows one per listed file with the path as its text, plus the
    ''' separator at index 4; with two files, items 0 and 1 show and 2 and 3 stay hidden, with none
    ''' all five stay hidden.
    ''' </summary>
    Private Sub AktViewRecentFiles()
        Dim i As Integer
        Dim mi As MenuItem
        Dim str As String

        For i = 0 To 4
            mi = mViewRecFiles(i)
            mi.Visible = False
        Next
        If gOptPrg.RecentFiles.Files.Count > 0 Then
            For i = 0 To gOptPrg.RecentFiles.Files.Count - 1
                str = gOptPrg.RecentFiles.Files(i)
                mi = mViewRecFiles(i)
                mi.Text = str
                mi.Visible = True
            Next
            mi = mViewRecFiles(4)
            mi.Visible = True
        End If
    End Sub
    Private Sub PrjAktView()

    End Sub


    Private Sub MenPrjNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenPrjNeu.Click
        PrjNeu()
    End Sub

    Private Sub MenPrjSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenPrjSaveAs.Click
        SavePrjAs_InklEditdaten()
    End Sub
    ''' <summary>
    ''' Closes every MDI child except the Kalibriereinrichtungen window.
    ''' </summary>
    Private Sub CloseMDIWindows()
        Dim tmpFor As Form
        For Each tmpFor In Me.MdiChildren
            If tmpFor.Text <> WINNAME_EICHEINRICHTUNGEN Then
                tmpFor.Close()
                tmpFor = Nothing
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only the Messdaten and Korrektionen titles of this exact project name are matched; other
    ''' child windows stay open.
    ''' </summary>
    Private Sub ClosePrjWindows(ByVal PrjName As String)
        Dim tmpFor As Form

        For Each tmpFor In Me.MdiChildren
            If tmpFor.Text = WINNAME_STRECKEN & " " & PrjName Or tmpFor.Text = "Korrektionen " & PrjName Then
                tmpFor.Close()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Late-bound call on every child; a child without GetHeaderToObj throws and is skipped by the
    ''' empty Catch.
    ''' </summary>
    Private Sub GetHeadersToObj()

        Dim Frm As Object
        For Each Frm In Me.MdiChildren
            Try
                Frm.GetHeaderToObj()
            Catch
            End Try
        Next
    End Sub
    Private Sub MenPrjClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenPrjClose.Click
        ' The result is ignored; a cancelled prompt just leaves the project open.
        PrjCloseByRef(gOptPrg.AktPrj)
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Cancelling the close when PrjCloseAll returns False keeps the program running with the
        ' remaining projects.
        e.Cancel = Not PrjCloseAll()

    End Sub

    Private Sub MenInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenPrgInfo.Click
        ShowLogo()
    End Sub

    Private Sub MenHilfe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenHilfe.Click
        HilfeStarten()
    End Sub
    ''' <summary>
    ''' start the help-Document
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HilfeStarten()
        Dim LanreriaHelpFile As String


        ' The PDF lies next to the executable, named from the product name, e.g. product LANRERIA
        ' gives "LANRERIADokumentation.pdf".
        LanreriaHelpFile = Application.StartupPath & "\" & Application.ProductName & "Dokumentation.pdf"
        On Error GoTo L0
        ' Explorer opens the file with its associated viewer and Shell returns at once; a failing
        ' Shell call lands at L0 with a message.
        Shell("explorer """ & LanreriaHelpFile & """", AppWinStyle.NormalFocus, False, -1)
        Exit Sub
L0:
        MsgBox("Datei " & LanreriaHelpFile & " konnte nicht geladen werden")

    End Sub
    ''' <summary>
    ''' Shows the logo modally and carries its LogoBestaetigen setting back into the options, which
    ''' are saved only when gOptPrg reports a change.
    ''' </summary>
    Private Sub ShowLogo()
        Dim frm As New frmLogo

        frm.PrgVersion = Application.ProductVersion
        frm.LogoBestaetigen = gOptPrg.LogoBestaetigen
        frm.ShowDialog()
        gOptPrg.LogoBestaetigen = frm.LogoBestaetigen
        frm = Nothing

        If gOptPrg.Changed Then gOptPrg.SaveOptions()

    End Sub
    Private Sub MenRecentFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim mi As MenuItem
        Dim str As String

        mi = sender
        ' The item text is the file path; a missing file is removed from the list, the options are
        ' saved and the menu redrawn instead of opening anything.
        str = mi.Text
        If System.IO.File.Exists(str) = False Then
            MsgBox("Verfahrensdatei " & str & " nicht gefunden")
            gOptPrg.RecentFiles.RemoveFile(str)
            gOptPrg.SaveOptions()
            AktViewRecentFiles()
            Exit Sub
        End If
        PrjOpen(str)
    End Sub

    Public Sub OnLANRERIAEvent(ByVal sender As Object, ByVal e As clsLANRERIAEventArgs)
        ' The child windows raise these event ids; OPENPRJ reopens gOptPrg.FileAktPrj.
        Select Case e.Id
            Case clsLANRERIAEventArgs.ERICHEVENT_SAVEAS
                SavePrjAs_InklEditdaten()
            Case clsLANRERIAEventArgs.ERICHEVENT_OPENPRJ
                PrjOpen(gOptPrg.FileAktPrj)
            Case clsLANRERIAEventArgs.ERICHEVENT_PRJCHANGED
                PrgAktView()

            ' Closes without the unsaved-changes prompt of PrjCloseByRef; ids not listed are
            ' ignored.
            Case clsLANRERIAEventArgs.ERICHEVENT_CLOSEPRJ_WITHOUTCHECK
                PrjClose()
        End Select
    End Sub

    Private Sub frmLANRERIA_MdiChildActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MdiChildActivate
        ' Mono raises a Messdaten window's Activated only when it is first shown, so its handler,
        ' which makes the window's project the active one, also runs here on every activation.
        If TypeOf ActiveMdiChild Is frmEditMessungen Then
            CType(ActiveMdiChild, frmEditMessungen).frmEditMessungen_Activated(ActiveMdiChild, e)
        End If
    End Sub

    Private Sub TB_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TB.ButtonClick
        Dim index As Integer

        ' Hidden buttons are ignored, e.g. Save while no project is active.
        If e.Button.Visible = False Then Exit Sub
        ' The button's position in TB.Buttons is matched against the TB_ constants; any other
        ' position does nothing.
        index = TB.Buttons.IndexOf(e.Button)
        'button wird übergeben um button im Menu selektieren zu können
        Select Case index
            Case TB_NEW
                MenPrjNeu_Click(sender, e)
            Case TB_OPEN
                MenPrjOpen_Click(sender, e)
            Case TB_SAVE
                MenPrjSave_Click(sender, e)
            Case TB_HELP
                MenHilfe_Click(sender, e)
            Case TB_EXIT
                MenEnde_Click(sender, e)
            Case TB_LINIEN
                MenLinien_Click(sender, e)
        End Select
    End Sub

    Private Sub MenLinien_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenLinien.Click
        On Error GoTo L0
        Dim frmEL As frmEditLinien
        Dim frmFind As Form

        ' One calibration window, working on gOptPrg.KalStrecken; CloseMDIWindows spares it.
        frmFind = FindMdiFrm(WINNAME_EICHEINRICHTUNGEN)
        If frmFind Is Nothing Then
            frmEL = New frmEditLinien
            frmEL.MdiParent = Me
            frmEL.Eichlinien = gOptPrg.KalStrecken
            frmEL.Text = WINNAME_EICHEINRICHTUNGEN
            frmEL.Show()
        Else
            frmFind.BringToFront()
        End If
L0:
    End Sub

    Private Sub MenViewPrj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenViewPrj.Click
        On Error GoTo L0
        Dim frm As frmShowFile
        Dim tmpFrm As Form
        Dim str As String

        ' The viewer title includes the file name, so each project file gets one viewer; ShowFile
        ' loads the content after the window is shown, and errors end in the message at L0.
        str = "Verfahrensdatei " & gOptPrg.AktPrj.Filename
        tmpFrm = FindMdiFrm(str)
        If tmpFrm Is Nothing Then
            frm = New frmShowFile
            frm.Text = str
            frm.Filename = gOptPrg.AktPrj.Filename
            frm.MdiParent = Me
            frm.Show()
            frm.ShowFile()
        Else
            tmpFrm.BringToFront()
        End If
        Exit Sub
L0:
        MsgBox("Verfahrensdatei " & gOptPrg.AktPrj.Filename & " kann nicht angezeigt werden")

    End Sub

    Private Sub MenViewAEDIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MsgBox("nicht mehr verwendet")

    End Sub

    Private Sub MenCloseAllPrj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenCloseAllPrj.Click
        PrjCloseAll()
    End Sub

    Private Sub PrintDoc_BeginPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDoc.BeginPrint
        ' Each print starts from the status set on load.
        mAktProtStatus = mProtStatus
    End Sub

    Private Sub MenVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenVersion.Click
        Dim tmpStr1 As String
        Dim tmpStr2 As String

        ' Joins program version and PRGDATUM with the JaldaVex library version and date in one
        ' message box.
        tmpStr1 = "Programmversion " & Application.ProductVersion & " (" & PRGDATUM & ")"
        tmpStr2 = "JaldaVex " & JaldaVex.modLANRERIATools.GetJALDAVEXVersion & " (" & JaldaVex.modLANRERIATools.GetJALDAVEXDatum & ")"
        tmpStr1 = tmpStr1 & vbNewLine & tmpStr2
        MsgBox(tmpStr1, , "Versionsinformationen")
    End Sub

    Private Sub MenDeleteRecentFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenDeleteRecentFiles.Click
        If MessageBox.Show("Soll die Recentfiles-Liste wirklich gelöscht werden?", "", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then

            ' After confirmation the list is cleared, saved, and the recent-file menu hidden.
            gOptPrg.RecentFiles.Clear()
            gOptPrg.SaveOptions()
            AktViewRecentFiles()
        End If

    End Sub

    Private Sub MenMessdaten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenMessdaten.Click
        ShowMessdaten(gOptPrg.AktPrj)
    End Sub

    Private Sub MenAuswertung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenAuswertung.Click
        On Error GoTo L0
        Dim errCol As clsErrCol
        Dim frm As frmViewResultKorr
        Dim str As String

        ' The edits of the Messdaten window go into the project first, as for Speichern.
        If Not GetDataFromFormAndCheck(GetWindowByPrjRef(gOptPrg.AktPrj)) Then Exit Sub
        ' Evaluation runs with gOptPrg.Nant; its messages are shown but do not stop the
        ' Korrektionen window from opening, and runtime errors end in the message at L0.
        errCol = gOptPrg.AktPrj.StarteAuswertung(gOptPrg.Nant)
        If errCol IsNot Nothing Then
            errCol.Name = "Meldungen der Auswertung des Verfahrens " & gOptPrg.AktPrj.Name
            ShowErrCol(errCol)
        End If
        ' One Korrektionen window per project; an open one is replaced, so it shows the new values.
        str = "Korrektionen " & gOptPrg.AktPrj.Name
        frm = FindMdiFrm(str)
        If frm IsNot Nothing Then frm.Close()
        frm = New frmViewResultKorr
        frm.Text = str
        frm.Strecken = gOptPrg.AktPrj.Strecken
        frm.MdiParent = Me
        frm.Show()
        Exit Sub
L0:
        MsgBox("Verfahren " & gOptPrg.AktPrj.Filename & " kann nicht ausgewertet werden")
    End Sub

    Private Sub MenProtokoll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenProtokoll.Click
        ' Preview writes no PostScript file, so the file name stays empty.
        Dim errCol As clsErrCol = ShowProtokoll(frmCtrlCreatePDF.PRINTMODUS_PREVIEW, "")
        If errCol IsNot Nothing Then ShowErrCol(errCol)
    End Sub

    Private Sub MenProtokollPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenProtokollPDF.Click
        Dim frmF As New frmFileToFile
        Dim errCol As clsErrCol

        frmF.BezFileIn = "PostScript-Datei"
        frmF.BezFileOut = "PDF-Datei"
        frmF.SuffixFileIn = ".ps"
        frmF.SuffixFileOut = ".pdf"
        ' Both defaults derive from the project file, e.g. "Verf1.ERI" gives "Verf1.ps" and
        ' "Verf1.pdf"; the dialog may change them before OK.
        frmF.FileIn = System.IO.Path.ChangeExtension(gOptPrg.AktPrj.Filename, frmF.SuffixFileIn)
        frmF.FileOut = System.IO.Path.ChangeExtension(gOptPrg.AktPrj.Filename, frmF.SuffixFileOut)
        If frmF.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' The protocol is printed to the PostScript file, which Ghostscript then turns into PDF.
        errCol = ShowProtokoll(frmCtrlCreatePDF.PRINTMODUS_PDF, frmF.FileIn)
        If errCol Is Nothing Then errCol = New clsGhostScript().ConvertFile(frmF.FileIn, frmF.FileOut)
        ' Errors from printing or from the conversion are shown under the name of the PDF file.
        If errCol IsNot Nothing Then
            errCol.Name = "Fehler beim Erstellen der PDF-Datei " & frmF.FileOut
            ShowErrCol(errCol)
        End If
    End Sub

    ''' <summary>
    ''' Shows the protocol of the evaluated active project through frmCtrlCreatePDF in the given
    ''' mode; FilePS is the PostScript file of the PDF mode. Returns the dialog's errors.
    ''' </summary>
    Private Function ShowProtokoll(ByVal PrintModus As Integer, ByVal FilePS As String) As clsErrCol
        Dim frm As New frmCtrlCreatePDF
        Dim prot As New clsProtokoll

        ' An unevaluated project, Ausgl Nothing, returns an error collection without opening the
        ' dialog.
        If gOptPrg.AktPrj.Ausgl Is Nothing Then
            ShowProtokoll = New clsErrCol
            ShowProtokoll.AddString("Verfahren " & gOptPrg.AktPrj.Name & " ist noch nicht ausgewertet")
            Exit Function
        End If
        ' The coat-of-arms images are loaded into the options before they are copied into the
        ' protocol.
        gOptPrg.LoadWappen()
        prot.Projekt = gOptPrg.AktPrj
        prot.Protmodus = gOptPrg.Protmodus
        prot.ImgWappenDeck1 = gOptPrg.ImgWappenDeck1
        prot.ImgWappenDeck2 = gOptPrg.ImgWappenDeck2
        prot.ImgWappenZert = gOptPrg.ImgWappenZert
        prot.Filename = FilePS
        frm.Protokoll = prot
        frm.PrintProfil = gOptPrg.PrintProfil
        frm.PrintModus = PrintModus
        frm.ShowDialog()
        ' Read after the modal dialog closes; callers treat Nothing as no errors.
        Return frm.ErrCol
    End Function

    Private Sub MenCompERI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenCompERI.Click
        ' Shown modally; nothing from the open projects is passed to it.
        Dim frm As New frmCompERI
        frm.ShowDialog()
    End Sub


End Class
