''' <summary>
''' Stores Wert, Testgroesse, Fraktilwert, Sig, Name, StatusN and two flags for one constant,
''' exactly as callers set them. It derives two read-only views: StrStatus turns StatusN into
''' display text, and WertReel yields Wert only while BerIsSig is set.
''' </summary>
Public Class clsKalKonst
    Private mFraktilwert As Double
    Private mTestgroesse As Double
    Private mWert As Double
    Private mBerIsSig As Boolean
    Private mIsSigN As Boolean
    Private mSig As Double
    Private mName As String
    Private mStatusN As Integer
    ''' <summary>
    ''' StrStatus gives text for STAT_SIG_A, STAT_SIG_YES and STAT_SIG_NO, and an empty string for
    ''' STAT_SIG_OHNE or any other value.
    ''' </summary>
    Public Const STAT_SIG_OHNE As Integer = 0
    Public Const STAT_SIG_A As Integer = 1
    Public Const STAT_SIG_YES As Integer = 2
    Public Const STAT_SIG_NO As Integer = 3

    Public Sub New()

    End Sub


    Public ReadOnly Property StrStatus As String
        Get
            If mStatusN = STAT_SIG_YES Then
                Return "Signifikant!"
            ElseIf mStatusN = STAT_SIG_NO Then
                Return "Nicht signifikant!"
            ElseIf mStatusN = STAT_SIG_A Then
                Return "Signifikanz wird angenommen!"
            Else
                Return ""
            End If
        End Get
    End Property
    Public Property StatusN As Integer
        Get
            Return mStatusN
        End Get
        Set(ByVal value As Integer)
            mStatusN = value
        End Set
    End Property
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(ByVal value As String)
            mName = value
        End Set
    End Property
    Public Property Fraktilwert As Double
        Get
            Return mFraktilwert
        End Get
        Set(ByVal value As Double)
            mFraktilwert = value
        End Set
    End Property
    Public Property Testgroesse As Double
        Get
            Return mTestgroesse
        End Get
        Set(ByVal value As Double)
            mTestgroesse = value
        End Set
    End Property
    Public Property Wert As Double
        Get
            Return mWert
        End Get
        Set(ByVal value As Double)
            mWert = value
        End Set
    End Property
    ''' <summary>
    ''' Example: Wert 3.5 with BerIsSig False reads as 0, and once BerIsSig is True it reads 3.5.
    ''' </summary>
    Public ReadOnly Property WertReel As Double
        Get
            If mBerIsSig Then
                Return mWert
            Else
                Return 0
            End If
        End Get
    End Property
    Public Property Sig As Double
        Get
            Return mSig
        End Get
        Set(ByVal value As Double)
            mSig = value
        End Set
    End Property
    ''' <summary>
    ''' IsSigVorhanden in clsIterResult and WertReel both read this flag, while IsSigN is only
    ''' stored.
    ''' </summary>
    Public Property BerIsSig As Boolean
        Get
            Return mBerIsSig
        End Get
        Set(ByVal value As Boolean)
            mBerIsSig = value
        End Set
    End Property
    Public Property IsSigN As Boolean
        Get
            Return mIsSigN
        End Get
        Set(ByVal value As Boolean)
            mIsSigN = value
        End Set
    End Property
End Class
