' Shows the entries of a clsLANRERIAStrecken collection as rows of a details-mode ListView. The
' Load handler reads Strecken right away, so the caller must assign it before the form is shown.
' The columns are rebuilt on each load, and every entry becomes one row whose sub-items come from
' StreckeToViewItem.
Imports JaldaVex
Public Class frmViewResultKorr
    Inherits System.Windows.Forms.Form
    Private Const SP_LFDNR As String = "lfdNr."
    Private Const SP_STAND As String = "Stand"
    Private Const SP_ZIEL As String = "Ziel"
    Private Const SP_DKAL As String = "dKal"
    Private Const SP_DMET As String = "dMet"
    Private Const SP_SROH As String = "S gem"
    Private Const SP_SHORZ As String = "S Horz"
    Private Const SP_K10 As String = "K10"
    Private Const SP_K20 As String = "K20"
    Private mStrecken As clsLANRERIAStrecken
    Public Property Strecken As clsLANRERIAStrecken
        Set(value As clsLANRERIAStrecken)
            mStrecken = value
        End Set
        Get
            Return mStrecken
        End Get
    End Property

    Private Sub frmViewResultKorr_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        StreckenlisteToView(mStrecken)
    End Sub

    Private Sub StreckenlisteToView(si As clsLANRERIAStrecken)
        Dim n As Integer = 6
        ' Clear removes both the columns and the items, so a second call rebuilds the grid instead
        ' of adding a second set of columns.
        Me.viewStrecken.Clear()
        Me.viewStrecken.View = View.Details
        Dim i As Integer
        ' Six columns are added, but the index column has width 0. The view width is therefore
        ' split among the other five: a 500-pixel view gives cx = 100.
        Dim cx As Integer = CInt(Me.viewStrecken.Width / (n - 1))
        Me.viewStrecken.GridLines = True
        Me.viewStrecken.AllowColumnReorder = True
        Me.viewStrecken.FullRowSelect = True
        Me.viewStrecken.Columns.Add(SP_LFDNR, 0, HorizontalAlignment.Left)
        Me.viewStrecken.Columns.Add(SP_STAND, cx, HorizontalAlignment.Left)
        Me.viewStrecken.Columns.Add(SP_ZIEL, cx, HorizontalAlignment.Left)
        Me.viewStrecken.Columns.Add(SP_SROH, cx, HorizontalAlignment.Left)
        Me.viewStrecken.Columns.Add(SP_DMET, cx, HorizontalAlignment.Left)
        Me.viewStrecken.Columns.Add(SP_SHORZ, cx, HorizontalAlignment.Left)
        If si.Count > 0 Then
            Dim ls As clsLANRERIAStrecke
            Dim lvx As ListViewItem
            Dim j As Long
            For j = 0 To si.Count - 1
                ls = CType(si(j), clsLANRERIAStrecke)
                ' The zero-based index becomes the item text and sits in the hidden first column.
                lvx = New ListViewItem(CType(j, String))
                StreckeToViewItem(ls, lvx)
                Me.viewStrecken.Items.Add(lvx)
                i += 1
            Next
        End If

    End Sub
    ''' <summary>
    ''' Sub-items must be added in column order (Stand, Ziel, S gem, dMet, S Horz), and the three
    ''' numbers get four decimals.
    ''' </summary>
    Private Sub StreckeToViewItem(ByVal si As clsLANRERIAStrecke, ByVal Item As ListViewItem)
        Item.SubItems.Add(si.Stand)
        Item.SubItems.Add(si.Ziel)
        Item.SubItems.Add(modLANRERIATools.Format2(si.SRoh, "####0.0000"))
        Item.SubItems.Add(modLANRERIATools.Format2(si.DMet, "#0.0000"))
        Item.SubItems.Add(modLANRERIATools.Format2(si.StreckeHorz, "####0.0000"))
    End Sub
End Class
