Imports System.Drawing.Printing
Imports System.IO

Public Class frmCtrlCreatePDF
    Public Const PRINTMODUS_PRINTER As Integer = 0
    Public Const PRINTMODUS_PREVIEW As Integer = 1
    Public Const PRINTMODUS_PDF As Integer = 2
    Private Const SUFFIX_PS As String = ".ps"

    'Eigenschaften, die mitgegeben werden müssen
    Private mPrintProfil As String
    Private mPrintModus As Integer
    Private mProt As clsProtokoll
    Private mErr As clsErrCol

    Public ReadOnly Property ErrCol() As clsErrCol
        Get
            Return mErr
        End Get
    End Property

    Public Property Protokoll() As clsProtokoll
        Get
            Return mProt
        End Get
        Set(ByVal Value As clsProtokoll)
            mProt = Value
        End Set
    End Property

    Public Property PrintProfil() As String
        Get
            Return mPrintProfil
        End Get
        Set(ByVal Value As String)
            mPrintProfil = Value
        End Set
    End Property

    Public Property PrintModus() As Integer
        Get
            Return mPrintModus
        End Get
        Set(ByVal Value As Integer)
            mPrintModus = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie alle Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub


#Region "Drucken, Erstellung PDF-Datei"

    ''' <summary>
    ''' All the work happens while the form loads, and the form then closes itself, so ShowDialog
    ''' returns when output is done. Protokoll must be set first because its project name is read
    ''' here.
    ''' </summary>
    Private Sub frmCtrlCreatePDF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' OK is returned whatever the outcome. PDF errors are reported only through ErrCol.
        DialogResult = DialogResult.OK
        PrintDoc.DocumentName = mProt.Projekt.Name

        If mPrintModus = PRINTMODUS_PDF Then
            mErr = PDFCreate()
        ElseIf mPrintModus = PRINTMODUS_PREVIEW Then
            Druckvorschau()
        Else
            ProtokollDrucken()
        End If

        Close()
    End Sub

    Sub ProtokollDrucken()
        PrintDia.Document = PrintDoc
        Dim result As DialogResult = PrintDia.ShowDialog
        If result = DialogResult.OK Then

            PrintDoc.Print()
        End If
    End Sub

    Sub Druckvorschau()
        PrintPrevDia.Document = PrintDoc
        ' The print dialog comes first so the chosen printer applies to the preview. Printing
        ' happens only if both dialogs return OK.
        PrintDia.Document = PrintDoc
        Dim Ergebnis As DialogResult = PrintDia.ShowDialog
        If Ergebnis = DialogResult.OK Then
            ' Mono's print dialog leaves its own print controller on the document, which would
            ' send the preview to the printer; the standard one lets the preview draw its pages.
            PrintDoc.PrintController = New StandardPrintController
            Dim Ergebnis2 As DialogResult = PrintPrevDia.ShowDialog()
            If Ergebnis2 = DialogResult.OK Then
                PrintDoc.Print()
            End If
        End If
    End Sub

    Public Function PDFCreate() As clsErrCol
        Dim ErrCol As New clsErrCol
        Dim fn As String
        Dim pfad As String = Path.GetDirectoryName(mProt.Filename)
        fn = Path.GetFileNameWithoutExtension(mProt.Filename)
        Try
            'Parameter verändern
            PrintDia.Document = PrintDoc
            PrintDoc.PrinterSettings.PrinterName = mPrintProfil
            ' An unknown printer name makes IsValid false instead of throwing.
            If PrintDoc.PrinterSettings.IsValid Then 'Drucker mit gegebenem Namen gefunden
                PrintDoc.DocumentName = fn
                PrintDoc.PrinterSettings.PrintToFile = True
                ' The driver output goes to a .ps file of the protocol's folder and name.
                PrintDoc.PrinterSettings.PrintFileName = Path.Combine(pfad, fn & SUFFIX_PS)
                'Druckvorgang einleiten
                PrintDoc.Print()
            Else
                ErrCol.AddString("Druckertreiber '" + mPrintProfil + "' nicht gefunden")
            End If
        Catch ex As Exception
            ErrCol.AddString(ex.Message)
        End Try
        ' Nothing means success, so callers must test for Nothing rather than Count.
        If ErrCol.Count = 0 Then ErrCol = Nothing
        Return ErrCol
    End Function

    Private Sub PrintDoc_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        Dim g As Graphics = Nothing
        g = e.Graphics
        ' Millimetres as world units. The scale goes into the world transform rather than the page
        ' unit, because libgdiplus (Mono) leaves text out of the page unit when it draws and
        ' measures it: text is placed in pixels on the preview's pages and in points on the
        ' printer's, so the page unit is chosen to match. The transform is set anew, as the
        ' preview may hand over the same Graphics for every page.
        If PrintDoc.PrintController.IsPreview Then
            g.PageUnit = GraphicsUnit.Pixel
            g.Transform = New Drawing2D.Matrix(g.DpiX / 25.4F, 0, 0, g.DpiY / 25.4F, 0, 0)
        Else
            g.PageUnit = GraphicsUnit.Point
            g.Transform = New Drawing2D.Matrix(72 / 25.4F, 0, 0, 72 / 25.4F, 0, 0)
        End If
        mProt.WriteProtokoll(g)
        ' One call draws one page in millimetres. A positive AktProtStatus asks for another page.
        If mProt.AktProtStatus > 0 Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
    End Sub

    Private Sub PrintDoc_BeginPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDoc.BeginPrint
        ' BeginPrint is raised for every print job, so the preview and the following print both
        ' call Ini first.
        mProt.Ini()
    End Sub
#End Region

End Class
