''' <summary>
''' Shows a nested JaldaVex.clsErrCol as a six-level tree above a label and two buttons, with
''' optional caller-supplied text in the label. The caller sets Err and Fragetext before the form
''' loads. Load places the tree, applies the text and fills the tree through ShowTree, and
''' UpdateView refills it later. The Resize handler lays out the buttons, label and tree from the
''' client area.
''' </summary>
Public Class frmErrColBox
    Inherits System.Windows.Forms.Form

#Region " Konstanten "
    ''' <summary>
    ''' This is the margin in pixels between the tree and the left, top and right edges; it is also
    ''' counted twice in the tree's height.
    ''' </summary>
    Private Const RAND As Integer = 7
#End Region

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

#Region " Variablen "
    Private mErr As JaldaVex.clsErrCol
    Private mFragetext As String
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

    Public Property Fragetext() As String
        Get
            Return mFragetext
        End Get
        Set(ByVal Value As String)
            mFragetext = Value
        End Set
    End Property

#End Region

#Region " Form_Load, UpdateView, ShowTree "
    Private Sub frmErrColBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mTree.Left = RAND
        mTree.Top = RAND
        ' An unset or empty Fragetext compares equal to "", so the label keeps its designer text.
        If mFragetext <> "" Then
            lblResult.Text = mFragetext
        End If
        ShowTree()
    End Sub

    Public Sub UpdateView()
        ShowTree()
    End Sub

    ''' <summary>
    ''' Same six-level fill as frmErrCol.ShowTree; errors end the filling silently at L0.
    ''' </summary>
    Public Sub ShowTree()
        On Error GoTo L0
        Dim i, j, k, l, m, n As Integer
        Dim mErr1, mErr2, mErr3, mErr4, mErr5, mErr6 As JaldaVex.clsErrCol
        Dim ttn As TreeNode
        mTree.BeginUpdate()
        mTree.Nodes.Clear()
        For n = 0 To mErr.Count - 1
            mErr1 = mErr.Item(n)
            mTree.Nodes.Add(mErr1.Name)
            For m = 0 To mErr1.Count - 1
                mErr2 = mErr1.Item(m)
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

#End Region

    Private Sub frmErrColBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The division yields a Double that is rounded when stored in the Integer; a width of 301
        ' gives 150.5, which becomes 150.
        Dim centerForm As Integer = ClientSize.Width / 2
        ' For a 400 by 300 client area and an 80 by 24 cmdOK, the buttons' top is 264, the label's
        ' top is 240, cmdOK's left is 100, cmdBreak's left is 220 and the tree is 386 by 214,
        ' ending at 221, above the label.
        cmdOK.Top = ClientSize.Height - (cmdOK.Height * 1.5)
        cmdBreak.Top = cmdOK.Top
        lblResult.Top = cmdOK.Top - cmdOK.Height
        ' The label's Width is not changed here, so it is centred at whatever width it already
        ' has.
        lblResult.Left = centerForm - (lblResult.Width / 2)
        cmdOK.Left = centerForm - cmdOK.Width - (cmdOK.Width / 4)
        ' cmdBreak is placed by cmdOK's width, so the pair sits symmetrically around the centre
        ' only while both buttons are equally wide.
        cmdBreak.Left = centerForm + (cmdOK.Width / 4)
        mTree.Width = ClientSize.Width - 2 * RAND
        ' Three button heights are left for the label and the buttons, plus RAND above and below
        ' the tree.
        mTree.Height = ClientSize.Height - 3 * cmdOK.Height - 2 * RAND
    End Sub
End Class
