''' <summary>
''' Shows the collection assigned to Eichlinien as a tree that fills the form. The property must be
''' set before the form loads, since Load calls ShowTree, which reads it. ShowTree rebuilds the tree
''' from scratch: one root node per entry, tagged with that entry, each holding a "Hoehen" branch
''' and a "Sollstrecken" branch of numbered text nodes.
''' </summary>
Public Class frmEditLinien
    Private mEichlinien As JALDAVEX.clsLANRERIALinien
    Public Property Eichlinien() As JALDAVEX.clsLANRERIALinien
        Get
            Return mEichlinien
        End Get
        Set(ByVal value As JALDAVEX.clsLANRERIALinien)
            mEichlinien = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmEditLinien_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        ' Runs on every layout pass, so the tree keeps matching the client area when the form is
        ' resized.
        mTree.Width = Me.ClientSize.Width
        mTree.Height = Me.ClientSize.Height
    End Sub

    Private Sub frmEditLinien_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ShowTree()

    End Sub
    Private Sub ShowTree()
        Dim strHoehe As String
        Dim strStrecke As String
        Dim I As Integer
        Dim x As Integer
        Dim eichlinie As JALDAVEX.clsLANRERIALinie
        Dim tnNode As TreeNode
        Dim tnSubNode As TreeNode
        Dim tnRootNode As TreeNode

        ' Clearing first keeps repeated calls from duplicating roots.
        mTree.Nodes.Clear()

        For I = 0 To mEichlinien.Count - 1
            eichlinie = mEichlinien.GetByIndex(I)


            tnRootNode = New TreeNode
            tnRootNode.Tag = eichlinie
            tnRootNode.Text = eichlinie.Key.ToString & "  " & eichlinie.Name

            mTree.Nodes.Add(tnRootNode)


            tnSubNode = New TreeNode
            tnSubNode.Text = "Hoehen [m]"
            mTree.Nodes(I).Nodes.Add(tnSubNode)


            For x = 0 To eichlinie.Hoehen.Count - 1
                strHoehe = eichlinie.Hoehen.Item(x)
                tnNode = New TreeNode
                tnNode.Text = (x + 1).ToString & ":  " & strHoehe
                tnNode.Tag = Nothing
                mTree.Nodes(I).Nodes(0).Nodes.Add(tnNode)
            Next x

            tnSubNode = New TreeNode
            tnSubNode.Text = "Sollstrecken [m]"
            mTree.Nodes(I).Nodes.Add(tnSubNode)

            For x = 0 To eichlinie.Strecken.Count - 1
                strStrecke = eichlinie.Strecken.Item(x)
                tnNode = New TreeNode
                tnNode.Tag = Nothing
                ' Labels start at " 1-1" when IsSchiene is True and at " 1-2" otherwise, so for x
                ' = 0 the text is " 1-2:  " plus the value.
                If eichlinie.IsSchiene = True Then
                    tnNode.Text = " 1-" & (x + 1).ToString & ":  " & strStrecke
                Else
                    tnNode.Text = " 1-" & (x + 2).ToString & ":  " & strStrecke

                End If

                mTree.Nodes(I).Nodes(1).Nodes.Add(tnNode)
            Next
        Next
    End Sub

End Class
