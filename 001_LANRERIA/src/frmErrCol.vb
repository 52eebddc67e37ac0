''' <summary>
''' Shows a nested JaldaVex.clsErrCol as a tree up to six levels deep and offers a context-menu
''' command that writes the collection to a file. The caller assigns Err. The Load handler, or a
''' later UpdateView call, then rebuilds the whole tree from that object through ShowTree. The
''' single menu item reaches SaveErrors through MenuUsedOnClick and ChangeMenuTool, which choose the
''' action by the item's caption.
''' </summary>
Public Class frmErrCol
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The caption shown here is also the key that ChangeMenuTool matches, so both come from
        ' CONMENU_SAVEAS.
        Me.ContextMenu = New ContextMenu(New MenuItem() {New MenuItem(CONMENU_SAVEAS, _
              New EventHandler(AddressOf MenuUsedOnClick))})

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

#Region " Variablen "
    Private mErr As JaldaVex.clsErrCol
#End Region

#Region " Eigenschaften "
    Public Property Err() As JaldaVex.clsErrCol
        Get
            Return mErr
        End Get
        Set(ByVal Value As JaldaVex.clsErrCol)
            mErr = Value
        End Set
    End Property

#End Region

#Region " Konstanten "
    Private Const CONMENU_SAVEAS As String = "Speichern"
#End Region

#Region " Form_Load, Form_Resize, UpdateView, ShowTree "
    Private Sub frmErrCol_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mTree.Left = 0
        mTree.Top = 0
        ShowTree()
    End Sub

    Private Sub frmErrCol_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' This uses the outer Width and Height rather than ClientSize, so the 5 and 35 come off
        ' the whole window, frame included; a 400 by 300 form gives a 395 by 265 tree.
        mTree.Width = Width - 5
        mTree.Height = Height - 35
    End Sub

    ''' <summary>
    ''' Call this after the assigned collection changes; the tree is cleared and rebuilt, not
    ''' patched.
    ''' </summary>
    Public Sub UpdateView()
        ShowTree()
    End Sub

    Public Sub ShowTree()
        ' Any runtime error, such as mErr being Nothing, ends the filling at L0 without raising it;
        ' the tree is redrawn there with what it holds.
        On Error GoTo L0
        Dim i, j, k, l, m, n As Integer
        Dim mErr1, mErr2, mErr3, mErr4, mErr5, mErr6 As JaldaVex.clsErrCol
        Dim ttn As TreeNode
        ' EndUpdate at L0 is reached both after normal completion and after an error, so painting
        ' resumes either way.
        mTree.BeginUpdate()
        mTree.Nodes.Clear()
        For n = 0 To mErr.Count - 1
            mErr1 = mErr.Item(n)
            mTree.Nodes.Add(mErr1.Name)
            For m = 0 To mErr1.Count - 1
                mErr2 = mErr1.Item(m)
                ' Nodes.Item(n) is the root added in the outer loop, because the tree was cleared
                ' first and roots are added in order; the same index path addresses every deeper
                ' level.
                mTree.Nodes.Item(n).Nodes.Add(mErr2.Name)
                For i = 0 To mErr2.Count - 1
                    mErr3 = mErr2.Item(i)
                    mTree.Nodes.Item(n).Nodes.Item(m).Nodes.Add(mErr3.Name)
                    For j = 0 To mErr3.Count - 1
                        mErr4 = mErr3.Item(j)
                        mTree.Nodes.Item(n).Nodes.Item(m).Nodes.Item(i).Nodes.Add(mErr4.Name)
                        For k = 0 To mErr4.Count - 1
                            mErr5 = mErr4.Item(k)
                            mTree.Nodes.Item(n).Nodes.Item(m).Nodes.Item(i).Nodes.Item(j).Nodes.Add(mErr5.Name)
                            For l = 0 To mErr5.Count - 1
                                mErr6 = mErr5.Item(l)
                                ' Only sixth-level nodes carry their clsErrCol in Tag; higher
                                ' nodes hold the name as text only, and nothing below the sixth
                                ' level is shown.
                                ttn = New TreeNode()
                                ttn.Tag = mErr6
                                ttn.Text = mErr6.Name
                                mTree.Nodes.Item(n).Nodes.Item(m).Nodes.Item(i).Nodes.Item(j).Nodes.Item(k).Nodes.Add(ttn)
                            Next l
                        Next k
                    Next j
                Next i
            Next m
        Next n
L0:
        mTree.EndUpdate()
    End Sub

    Private Sub MenuUsedOnClick(ByVal obj As Object, ByVal ea As EventArgs)
        Dim mnu As MenuItem = obj
        ChangeMenuTool(mnu)
    End Sub

    Private Sub ChangeMenuTool(ByRef mnu As MenuItem)
        Dim intBut As String = mnu.Text
        ' Any caption other than CONMENU_SAVEAS does nothing.
        Select Case intBut
            Case CONMENU_SAVEAS
                SaveErrors()
        End Select
    End Sub

#End Region

#Region " SaveErrors "
    Private Sub SaveErrors()
        ' Clearing FileName stops a previous save's name from being offered again; on Cancel
        ' nothing is written.
        FileDiaSave.FileName = ""
        FileDiaSave.Filter = "Textdateien (.TXT)|*.TXT|Alle Dateien (*.*)|*.*"
        If FileDiaSave.ShowDialog() = Windows.Forms.DialogResult.OK Then
            mErr.SaveTo(FileDiaSave.FileName)
        End If
    End Sub
#End Region
End Class
