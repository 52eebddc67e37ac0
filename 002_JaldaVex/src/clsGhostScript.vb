Imports System.Runtime.InteropServices

Public Class clsGhostScript
    ''' <summary>
    ''' Mirrors the record that gsapi_revision fills: two pointers to zero-terminated ANSI strings,
    ''' read with AnsiZtoString, followed by the revision number and revision date.
    ''' </summary>
    Public Structure GS_Revision
        Public strProduct As IntPtr
        Public strCopyright As IntPtr
        Public intRevision As Int32
        Public intRevisionDate As Int32
    End Structure

    ''' <summary>
    ''' AnsiZtoString uses this to copy single bytes from native memory into a pinned managed
    ''' buffer.
    ''' </summary>
    Public Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByVal dest As IntPtr, ByVal source As IntPtr, ByVal bytes As IntPtr)

    'Returns information about the revision of the Ghostscript API dll.
    Public Declare Function gsapi_revision Lib "gsdll32.dll" (ByRef pGSRevisionInfo As GS_Revision, _
    ByVal intLen As Int32) As Int32


    'Creates a new instance of Ghostscript.  This instance is passed to most 
    'other gsapi functions.  The caller_handle will be provided to callback 
    'functions. 
    Public Declare Function gsapi_new_instance Lib "gsdll32.dll" (ByRef lngGSInstance As IntPtr, _
    ByVal lngCallerHandle As IntPtr) As Int32

    'Destroy an instance of Ghostscript
    Public Declare Sub gsapi_delete_instance Lib "gsdll32.dll" (ByVal lngGSInstance As IntPtr)

    'Exit the interpreter.  This must be called on shutdown if 
    'gsapi_init_with_args() has been called, and just before gsapi_delete_instance().
    Public Declare Function gsapi_exit Lib "gsdll32.dll" (ByVal lngGSInstance As IntPtr) As Int32

    'Set the command list. 
    '    - gsapi_init_with_args is equivalent to calling gsapi_set_args 
    '      followed by gsapi_init.
    Public Declare Function gsapi_init_with_args Lib "gsdll32.dll" (ByVal lngGSInstance As IntPtr, _
    ByVal lngArgumentCount As Int32, _
    ByVal lngArguments As IntPtr) As Int32

    'Run a file
    Public Declare Function gsapi_run_file Lib "gsdll32.dll" (ByVal lngGSInstance As IntPtr, _
    ByVal strFileName As String, _
    ByVal intErrors As Int32, _
    ByVal intExitCode As Int32) As Int32

    ''' <summary>
    ''' Returns l+2 bytes for a string of length l: each character converted through Asc and CByte,
    ''' followed by zeros, so native code sees a zero-terminated string. Example: "-r300" gives 7
    ''' bytes, of which the last two are zero. A character whose Asc code does not fit in a byte
    ''' makes CByte throw.
    ''' </summary>
    Public Function StringToAnsiZ(ByVal str As String) As Byte()

        Dim got As Byte
        Dim i As Integer
        Dim l As Integer

        Dim astr() As Byte

        l = Len(str)
        ReDim astr(0 To l + 1)
        For i = 0 To l - 1
            got = CByte(Asc(Mid$(str, i + 1, 1)))
            astr(i) = got
        Next i
        astr(l) = 0

        StringToAnsiZ = astr

    End Function
    ''' <summary>
    ''' Reads native memory one byte at a time from strz up to the first zero byte. CopyMemory
    ''' copies each byte into the pinned got buffer, whose address stays fixed across calls, and Chr
    ''' appends it to the result. The handle is freed once the terminator is found.
    ''' </summary>
    Public Function AnsiZtoString(ByVal strz As IntPtr) As String

        Dim s As String
        Dim got(0 To 1) As Byte
        Dim ptr As IntPtr
        Dim gotone As Boolean

        gotone = True

        Dim got_handle As GCHandle = GCHandle.Alloc(got, GCHandleType.Pinned)
        Dim got_ptr As IntPtr = got_handle.AddrOfPinnedObject()
        Dim i As Integer

        i = 0
        s = ""
        Do While gotone

            ptr = New IntPtr(strz.ToInt64 + i)
            CopyMemory(got_ptr, ptr, 1)

            If got(0) = 0 Then
                gotone = False
            Else
                s = s & Chr(got(0))
            End If
            i = i + 1
        Loop
        got_handle.Free()
        AnsiZtoString = s

    End Function
    ''' <summary>
    ''' Runs one Ghostscript job. It checks the revision, creates an instance, and builds argv as an
    ''' array of pinned addresses of zero-terminated argument copies. It passes argv to
    ''' gsapi_init_with_args, which does the work, and then calls gsapi_exit before
    ''' gsapi_delete_instance. Each failure adds text to mCol and jumps to the cleanup label, and
    ''' the function returns Nothing on success.
    ''' </summary>
    Private Function CallGS(ByVal astrGSArgs() As String) As clsErrCol

        Dim lngGSInstance As IntPtr
        Dim lngPointer As IntPtr
        Dim lngReturnCode As Int32
        Dim intI As Int32
        Dim intJ As Int32
        Dim avntGSArgs() As Object
        Dim aphGSArgs() As GCHandle
        Dim phAlngGSArgs As GCHandle
        Dim lngAlngGSArgs As IntPtr
        Dim alngGSArgAddresses() As IntPtr
        ' Becomes True only after gsapi_new_instance succeeds, so the cleanup calls gsapi_exit and
        ' gsapi_delete_instance only for an instance that exists.
        Dim intNewInstance As Boolean = False
        Dim mCol As clsErrCol
        mCol = New clsErrCol

        Try
            CheckRevision(704)
        Catch ex As Exception
            mCol.AddString("Fehler bei CallGS Block1")
            mCol.AddString(ex.Message)
            GoTo Aufraeumen
        End Try

        Try

            lngReturnCode = gsapi_new_instance(lngGSInstance, lngPointer)

            If lngReturnCode < 0 Then
                mCol.AddString("Abbruch nach gsapi_new_instance")
                GoTo Aufraeumen
            Else
                intNewInstance = True
            End If

        Catch ex As Exception
            mCol.AddString("Fehler bei CallGS Block2")
            mCol.AddString(ex.Message)
            GoTo Aufraeumen
        End Try

        lngReturnCode = 0

        If lngReturnCode >= 0 Then

            ' UBound gives the last index, so the argument count passed below is intI + 1. For the
            ' array from ConvertFile that is 10 + 1 = 11.
            intI = UBound(astrGSArgs)
            ReDim avntGSArgs(0 To intI)
            ReDim alngGSArgAddresses(0 To intI)
            ReDim aphGSArgs(0 To intI)


            Try

                For intJ = 0 To intI
                    avntGSArgs(intJ) = StringToAnsiZ(astrGSArgs(intJ))
                    ' Each byte array is pinned so the garbage collector cannot move it while
                    ' native code holds its address.
                    aphGSArgs(intJ) = GCHandle.Alloc(avntGSArgs(intJ), GCHandleType.Pinned)
                    alngGSArgAddresses(intJ) = aphGSArgs(intJ).AddrOfPinnedObject()
                Next intJ

                ' The address array is pinned as well, because its own address is what Ghostscript
                ' receives as argv.
                phAlngGSArgs = GCHandle.Alloc(alngGSArgAddresses, GCHandleType.Pinned)
                lngAlngGSArgs = phAlngGSArgs.AddrOfPinnedObject()
                lngPointer = IntPtr.Zero

            Catch ex As Exception
                mCol.AddString("Fehler bei CallGS Block4")
                mCol.AddString(ex.Message)
                GoTo Aufraeumen
            End Try

            Try

                lngReturnCode = gsapi_init_with_args(lngGSInstance, _
                                                        intI + 1, _
                                                        lngAlngGSArgs)

                If lngReturnCode < 0 Then
                    mCol.AddString("Fehler bei gsapi_init_with_args: " & lngReturnCode.ToString)
                    GoTo Aufraeumen
                End If
            Catch ex As Exception
                mCol.AddString("Fehler bei CallGS Block5")
                mCol.AddString(ex.Message)
                GoTo Aufraeumen
            End Try

            ' The handles are freed only after gsapi_init_with_args has returned, since
            ' Ghostscript reads the argument strings during that call.
            Try
                For intJ = 0 To intI
                    aphGSArgs(intJ).Free()
                Next intJ
            Catch ex As Exception
                mCol.AddString("Fehler bei CallGS Block6")
                mCol.AddString(ex.Message)
                GoTo Aufraeumen
            End Try

            Try
                phAlngGSArgs.Free()
            Catch ex As Exception
                mCol.AddString("Fehler bei CallGS Block7")
                mCol.AddString(ex.Message)
            End Try

        Else
            GoTo Ende
        End If

Aufraeumen:
        ' gsapi_exit must come before gsapi_delete_instance, as the note on gsapi_exit states.
        If intNewInstance Then
            Try
                gsapi_exit(lngGSInstance)
            Catch ex As Exception
                mCol.AddString("Fehler bei CallGS Block8")
                mCol.AddString(ex.Message)
                GoTo Ende
            End Try
        Else
            mCol.AddString("gsapi_set_stdio nicht ordnungsgemäß ausgeführt: " & lngReturnCode.ToString)
            GoTo Ende
        End If

        Try
            gsapi_delete_instance(lngGSInstance)
        Catch ex As Exception
            mCol.AddString("Fehler bei CallGS Block9")
            mCol.AddString(ex.Message)
        End Try

' An empty collection means no step failed, so callers receive Nothing.
Ende:
        If mCol.Count = 0 Then
            mCol = Nothing
        Else
            mCol.Name = "Fehler in Funktion CallGS"
        End If


        CallGS = mCol

    End Function
    ''' <summary>
    ''' Converts a PostScript file to PDF with the pdfwrite device at 300 dpi. -dNOPAUSE and -dBATCH
    ''' stop Ghostscript from waiting for input and make it exit when done, and -dSAFER restricts
    ''' file operations. -c runs the PostScript that follows, and -f ends that code and names the
    ''' input file. The first entry fills the program-name slot of argv.
    ''' </summary>
    Public Function ConvertFile(ByVal FilePS As String, ByVal FilePDF As String) As clsErrCol

        Dim menge(0 To 10) As String
        menge(0) = "ps2pdf"
        menge(1) = "-dNOPAUSE"
        menge(2) = "-dBATCH"
        menge(3) = "-dSAFER"
        menge(4) = "-r300"


        menge(5) = "-sDEVICE=pdfwrite"
        menge(6) = "-sOutputFile=" & FilePDF

        menge(7) = "-c"
        menge(8) = ".setpdfwrite"
        menge(9) = "-f"
        menge(10) = FilePS

        ConvertFile = CallGS(menge)
    End Function
    ''' <summary>
    ''' Fills a GS_Revision through gsapi_revision, prints its fields to the console and reports
    ''' whether the revision number equals intRevision. The length 16 matches the structure when
    ''' IntPtr is 4 bytes: 4 + 4 + 4 + 4.
    ''' </summary>
    Public Function CheckRevision(ByVal intRevision As Integer) As Boolean

        Dim gsRev As GS_Revision
        Dim hRevision As GCHandle
        Dim intReturnCode As Int32

        hRevision = GCHandle.Alloc(gsRev, GCHandleType.Pinned)

        intReturnCode = gsapi_revision(gsRev, 16)

        System.Console.WriteLine("Revision = " & gsRev.intRevision)
        System.Console.WriteLine("RevisionDate = " & gsRev.intRevisionDate)
        System.Console.WriteLine("Product = " & AnsiZtoString(gsRev.strProduct))
        System.Console.WriteLine("Copyright = " & AnsiZtoString(gsRev.strCopyright))

        If gsRev.intRevision = intRevision Then
            CheckRevision = True
        Else
            CheckRevision = False
        End If

        hRevision.Free()

    End Function

End Class
