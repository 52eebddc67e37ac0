''' <summary>
''' Builds a tree of messages in which every node is itself a clsErrCol: Name holds the node's text,
''' the list entries are its child nodes, and ErrCode carries a numeric code. Add and AddCol pull
''' codes up from the children, so the last nonzero child code added becomes the parent's code.
''' Messages come in through AddString, AddStrField and InsertString, or by merging another tree
''' with AddCol. They go out through GetStringArray, which walks the tree depth first and indents
''' each level, feeding GetStringAll2 and SaveTo. LoadFromFile reads lines back as flat children,
''' and both file methods return their own failures as a separate clsErrCol, or Nothing on success.
''' </summary>
Public Class clsErrCol
    Inherits ArrayList

    Public Const ERRCOL_ERROR As Integer = -1
    Public Const ERRCOL_WARNUNG As Integer = 0

    Private mName As String
    Private mErrCode As Long = 0

    ''' <summary>
    ''' Every entry must be a clsErrCol, because anything else makes the CType cast throw. A nonzero
    ''' child code overwrites the parent's code, while a zero code is taken only by an empty
    ''' collection. Example: a parent with code -1 and two entries keeps -1 when a child with code 0
    ''' is added, and becomes 5 when a child with code 5 follows.
    ''' </summary>
    Public Overrides Function Add(ByVal value As Object) As Integer

        Dim col As clsErrCol

        col = CType(value, clsErrCol)

        If col.ErrCode = 0 Then
            If Me.Count = 0 Then
                mErrCode = col.ErrCode
            End If
        Else
            mErrCode = col.ErrCode
        End If

        Return MyBase.Add(col)

    End Function
    ''' <summary>
    ''' Adds value's children here one by one through Add, so their codes pass through the same
    ''' rule, and then applies value's own code. The Count test runs after the children were added,
    ''' so value's zero code only counts when both collections were empty.
    ''' </summary>
    Public Sub AddCol(ByVal value As Object)

        Dim i As Integer
        Dim col As clsErrCol

        col = CType(value, clsErrCol)

        For i = 0 To col.Count - 1
            Me.Add(col(i))
        Next

        If col.ErrCode = 0 Then
            If Me.Count = 0 Then
                mErrCode = col.ErrCode
            End If
        Else
            mErrCode = col.ErrCode
        End If


    End Sub
    ''' <summary>
    ''' Setting it directly skips the rules in Add, and later Add or AddCol calls may overwrite it.
    ''' </summary>
    Public Property ErrCode As Long
        Get
            Return mErrCode
        End Get
        Set(ByVal value As Long)
            mErrCode = value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return mName
        End Get
        Set(ByVal value As String)
            mName = value
        End Set
    End Property
    ''' <summary>
    ''' The new child takes the parent's current code, so the rule in Add leaves the parent's code
    ''' as it was.
    ''' </summary>
    Public Sub AddString(ByVal s As String)
        Dim col As New clsErrCol
        col.Name = s
        col.ErrCode = Me.ErrCode
        Me.Add(col)

    End Sub
    ''' <summary>
    ''' Returns the new child so the caller can hang further messages below it, and a nonzero
    ''' ErrCode2 becomes the parent's code through Add.
    ''' </summary>
    Public Function AddString(ByVal s As String, ByVal ErrCode2 As Integer) As clsErrCol
        Dim col As New clsErrCol
        col.Name = s
        col.ErrCode = ErrCode2
        Me.Add(col)
        Return col

    End Function
    ''' <summary>
    ''' Each element that TokensToArrayList2 returns for the NewLine separator becomes one child
    ''' with code 0. A Nothing result adds nothing.
    ''' </summary>
    Public Sub AddStrField(ByVal s As String)
        Dim ar As ArrayList = TokensToArrayList2(s, ControlChars.NewLine)

        If ar IsNot Nothing Then
            Dim i As Integer
            Dim zeile As String
            Dim col As clsErrCol
            For i = 0 To ar.Count - 1
                zeile = ar(i)
                col = New clsErrCol
                col.Name = zeile
                Me.Add(col)
            Next

        End If

    End Sub
    ''' <summary>
    ''' ArrayList.Insert does not go through the overridden Add, so the new first entry keeps code 0
    ''' and the parent's code is not touched.
    ''' </summary>
    Public Sub InsertString(ByVal s As String)
        Dim col As New clsErrCol
        col.Name = s
        Me.Insert(0, col)

    End Sub

    ''' <summary>
    ''' Covers only the direct children. Each name is preceded by a line break, so a non-empty
    ''' result starts with one and an empty collection gives "".
    ''' </summary>
    Public Function GetStringAll() As String

        Dim i As Integer
        Dim col2 As clsErrCol

        GetStringAll = ""

        For i = 0 To Me.Count - 1
            col2 = Me(i)
            GetStringAll = GetStringAll & ControlChars.NewLine & col2.Name
        Next

    End Function
    Public Function GetStringAll2(ByVal Einzug As String) As String
        Dim i As Integer
        Dim col2 As String
        Dim ar As ArrayList
        GetStringAll2 = ""
        ar = GetStringArray(Einzug)
        If ar IsNot Nothing Then
            For i = 0 To ar.Count - 1
                col2 = ar(i)
                GetStringAll2 = GetStringAll2 & ControlChars.NewLine & col2
            Next
        End If
    End Function
    ''' <summary>
    ''' Pre-order walk that gives each child's name with the current indent, then that child's
    ''' subtree indented two more spaces. Example with Einzug "": a child A holding B gives "A" and
    ''' "  B". An empty tree yields Nothing rather than an empty list, which the recursive call here
    ''' and every caller test for.
    ''' </summary>
    Public Function GetStringArray(ByVal Einzug As String) As ArrayList
        Dim i As Integer
        Dim col2 As clsErrCol
        Dim ar As ArrayList
        Dim ar2 As New ArrayList

        For i = 0 To Me.Count - 1
            col2 = Me(i)
            ar2.Add(Einzug & col2.Name)
            ar = col2.GetStringArray(Einzug & "  ")
            If ar IsNot Nothing Then ar2.AddRange(ar)
        Next

        If ar2.Count = 0 Then
            ar2 = Nothing
        End If

        GetStringArray = ar2

    End Function

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Writes the lines from GetStringArray one per line, leaving out the root's own Name, and an
    ''' empty tree opens no file. Failures are collected in a new clsErrCol named after the file
    ''' instead of being thrown.
    ''' </summary>
    Public Function SaveTo(ByVal Filename As String) As clsErrCol
        Dim m As New clsErrCol
        Dim Ar As ArrayList
        Dim i As Integer
        Dim Anz As Integer
        Dim Fnr As Integer


        Ar = Me.GetStringArray("")

        If Ar IsNot Nothing Then
            On Error GoTo L1
            Fnr = FreeFile()
            FileOpen(Fnr, Filename, OpenMode.Output, OpenAccess.Write, OpenShare.LockReadWrite)
            ' From here on, errors jump to the write handler rather than the open handler, so the
            ' returned text tells the two failures apart.
            On Error GoTo L2
            For i = 0 To Ar.Count - 1
                PrintLine(Fnr, Ar(i))
            Next
            GoTo L3
L1:
            m.AddString("Fehler beim Öffnen")
            GoTo L3
L2:
            m.AddString("Fehler beim Schreiben")
L3:
            FileClose(Fnr)
        End If

        If m.Count > 0 Then
            m.Name = "Fehler beim Schreiben der Ausfalldaten " & Filename
        Else
            m = Nothing
        End If

        Return m

    End Function
    ''' <summary>
    ''' Each line read becomes a direct child through AddString and takes this collection's current
    ''' code. Indentation stays part of the text, so a tree saved by SaveTo comes back flat.
    ''' </summary>
    Public Function LoadFromFile(ByVal Filename As String) As clsErrCol
        Dim m As New clsErrCol
        Dim zei As String
        Dim Fnr As Integer

        On Error GoTo L1
        Fnr = FreeFile()
        FileOpen(Fnr, Filename, OpenMode.Input, OpenAccess.Read)
        On Error GoTo L2
        Do While EOF(Fnr) = False
            zei = LineInput(Fnr)
            Me.AddString(zei)
        Loop

        GoTo L3
L1:
        m.AddString("Fehler beim Öffnen")
        GoTo L3
L2:
        m.AddString("allgemeiner Fehler beim Lesen")
L3:
        FileClose(Fnr)

        If m.Count > 0 Then
            m.Name = "Fehler beim Lesen der Meldungen " & Filename
        Else
            m = Nothing
        End If

        Return m
    End Function

End Class
