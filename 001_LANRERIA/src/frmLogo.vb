' Shows a startup/info window with the program version, licence text and installation data read
' from gOptPrg. The caller sets PrgVersion, Lizenzinfo, IsReadOnly and LogoBestaetigen before
' showing the form, because the Load handler reads them once. When LogoBestaetigen is False, the
' OK button is hidden and Timer1 closes the window by itself. On closing, the checkbox state is
' written back into LogoBestaetigen, so the caller can read it after the form closes.
Option Strict Off
Option Explicit On 
Imports System.ComponentModel

Public Class frmLogo


    Private mLogoBestaetigen As Boolean 'zeigt ob Logo wieder angezeigt werden soll
    Public Lizenzinfo As String


    Private mReadOnly As Boolean

    Private mPrgVersion As String

    Public Sub New()
        InitializeComponent()
        ' Defaults to True, so without a caller setting, the form waits for OK and the checkbox
        ' starts unchecked.
        mLogoBestaetigen = True
    End Sub

    Public Property PrgVersion() As String
        Get
            PrgVersion = mPrgVersion
        End Get
        Set(ByVal Value As String)
            mPrgVersion = Value
        End Set
    End Property

    Public Property IsReadOnly() As Boolean
        Get
            IsReadOnly = mReadOnly
        End Get
        Set(ByVal Value As Boolean)
            mReadOnly = Value
        End Set
    End Property

    Public Property LogoBestaetigen() As Boolean
        Get
            LogoBestaetigen = mLogoBestaetigen
        End Get
        Set(ByVal Value As Boolean)
            mLogoBestaetigen = Value
        End Set
    End Property

    Private Sub frmLogo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        PicInstLogo.Image = gOptPrg.InstLogo


        chkBestaetigen.Enabled = Not mReadOnly
        chkBestaetigen.Checked = mLogoBestaetigen
        ' The checkbox shows the inverse of mLogoBestaetigen, so this branch overrides the
        ' assignment just above. With False, the box is checked and the first Timer1 tick closes
        ' the form.
        If mLogoBestaetigen Then
            cmdOK.Visible = True
            chkBestaetigen.Checked = False
        Else
            cmdOK.Visible = False
            chkBestaetigen.Checked = True
            Timer1.Enabled = True
        End If

        'Programmversion:
        lblVersion.Text = "Version " & mPrgVersion

        'Lizenzinfo
        lblLizenzinfo.Text = Lizenzinfo

        '902-72
        LblStrasse.Text = gOptPrg.InstStrasse
        LblPLZOrt.Text = gOptPrg.InstOrt
        LblTelefon.Text = gOptPrg.InstTel
        LblFax.Text = gOptPrg.InstFax
        ' With an empty fax string, both the fax value and its caption label are hidden.
        If gOptPrg.InstFax <> "" Then
            LblLblFax.Visible = True
            LblFax.Visible = True
        Else
            LblLblFax.Visible = False
            LblFax.Visible = False
        End If
        LblEMail.Text = gOptPrg.InstEMail

        'Anpassungen Installation
        LblInstname.Text = gOptPrg.InstName
        ' InstFb is added as a second line under the name only when it is non-empty.
        If gOptPrg.InstFb <> "" Then
            LblInstname.Text &= vbNewLine & gOptPrg.InstFb
        End If
        
        'Beschreibung des Programms
        lblProgBeschreibung.Text = _
        "Erfassung von" & vbNewLine & _
        "EDM-Kalibrierstreckenbeobachtungen"

    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Close()
    End Sub

    Private Sub frmLogo_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        If Not mReadOnly Then
            ' A checked box stores False, and an unchecked box stores True. In read-only mode, the
            ' value the caller set is kept unchanged.
            mLogoBestaetigen = Not chkBestaetigen.Checked
        End If
    End Sub

End Class
