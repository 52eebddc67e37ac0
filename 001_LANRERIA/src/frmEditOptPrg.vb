

Public Class frmEditOptPrg

    ' Speichern und Anzeigen der Grundeinstellungen
    ' ----------------------------------------------
    ' 22.4.05   Implement geaendert Klasse gLl20xx  -> mOptPrg
    '           Verzeichnis C:\LanreriaV2\Daten\ Eigenschaft


    Private mOptPrg As JaldaVex.clsOptPrg
    ' Sub-Routinen
    ' ============
    ' Implement geaendert 22.4.05

    Public Property Opt() As JaldaVex.clsOptPrg   ' Implement geaendert Klasse gLl20xx  -> mOptPrg
        Get
            Return mOptPrg
        End Get
        Set(ByVal Value As JaldaVex.clsOptPrg)
            mOptPrg = Value
        End Set
    End Property


    ''' <summary>
    ''' Index 2 is the Auswertung page, given the order the designer adds the pages; reordering the
    ''' tabs changes which page is dropped. Its evaluator field is still loaded and saved.
    ''' </summary>
    Private Sub frmEditOptPrg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Implement geaendert 16.08.06
        TabControl1.TabPages.RemoveAt(2)
        Me.ShowValues()
        Me.SetMaxMess()
    End Sub

    Private Sub ShowValues()

        ' Fields are filled from gOptPrg, while OK writes to Opt.
        txtAuswerter.Text = gOptPrg.Auswerter
        txtAfgName.Text = gOptPrg.AfgName
        txtBeobachter.Text = gOptPrg.Beobachter
        txtDirMess.Text = gOptPrg.DirMess
        ' txtProtokoll sits on the hidden panDrucker panel, so the user cannot edit it; the
        ' numeric check on OK passes only if this loaded value is numeric.
        txtProtokoll.Text = gOptPrg.Protmodus

    End Sub


    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' 4.5.05   angepasst für clsOptionen kein primary Key
        ' Grundeinstellungen speichern
        If IsNumeric(txtProtokoll.Text) = False Then
            MsgBox("Protokollangabe nicht numerisch")
            Exit Sub
        End If
        ' OK protokollmodus ist numerisch, speichern 
        mOptPrg.Protmodus = CLng(txtProtokoll.Text)
        mOptPrg.AnzMaxMess = CInt(cbAnzMess.Text)

        mOptPrg.Auswerter = txtAuswerter.Text
        mOptPrg.AfgName = txtAfgName.Text
        mOptPrg.Beobachter = txtBeobachter.Text


        ' 26.4.05   bearbeitet AnzMaxMess
        Dim inx As Integer
        inx = cbAnzMess.SelectedIndex
        mOptPrg.AnzMaxMess = CInt(cbAnzMess.Items.Item(inx))
        mOptPrg.DirMess = txtDirMess.Text

        ' Options are written only here; Abbruch leaves Opt untouched.
        mOptPrg.SaveOptions()
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Im Design Modus nicht speichern
        If Me.DesignMode = True Then Exit Sub

    End Sub


    Private Sub cmdDirMess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDirMess.Click
        ' The picker starts at the stored folder, not the one shown; txtDirMess is read-only, so
        ' this button is the only way to change it.
        FolderDia.SelectedPath = gOptPrg.DirMess
        If FolderDia.ShowDialog = DialogResult.OK Then
            Dim sPath As String
            sPath = FolderDia.SelectedPath
            txtDirMess.Text = sPath
        End If

    End Sub

    Private Sub cmdDirAED_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cmdDirZeugnisse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub SetMaxMess()
        ' Implement geaendert 26.4.05

        Dim i As Integer
        ' Only a stored count of 3, 4, 5 or 6 matches an item; any other value shows the last
        ' item, the default 6, so OK always has a count to save.
        cbAnzMess.SelectedIndex = cbAnzMess.Items.Count - 1
        For i = 0 To cbAnzMess.Items.Count - 1
            If cbAnzMess.Items.Item(i) = mOptPrg.AnzMaxMess.ToString Then
                cbAnzMess.SelectedIndex = i
            End If
        Next i

    End Sub


End Class
