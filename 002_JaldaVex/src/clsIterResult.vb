''' <summary>
''' Bundles six clsKalKonst objects, addressed by the identifiers 10, 20, 11, 12, 21 and 22,
''' together with NMinusU and S0Beob. Callers fill everything through the properties.
''' GetKalKonstByKenn then finds a constant by its number, and IsSigVorhanden asks whether any
''' constant of a group has BerIsSig set.
''' </summary>
Public Class clsIterResult
    Private mK10 As clsKalKonst
    Private mK20 As clsKalKonst
    Private mK11 As clsKalKonst
    Private mK12 As clsKalKonst
    Private mK21 As clsKalKonst
    Private mK22 As clsKalKonst
    Private mNMinusU As Integer
    Private mS0Beob As Double

    Public Sub New()

    End Sub

    Public Property S0Beob As Double
        Get
            Return mS0Beob
        End Get
        Set(ByVal value As Double)
            mS0Beob = value
        End Set
    End Property
    Public Property K10 As clsKalKonst
        Get
            Return mK10
        End Get
        Set(ByVal value As clsKalKonst)
            mK10 = value
        End Set
    End Property
    Public Property K20 As clsKalKonst
        Get
            Return mK20
        End Get
        Set(ByVal value As clsKalKonst)
            mK20 = value
        End Set
    End Property
    Public Property K11 As clsKalKonst
        Get
            Return mK11
        End Get
        Set(ByVal value As clsKalKonst)
            mK11 = value
        End Set
    End Property
    Public Property K12 As clsKalKonst
        Get
            Return mK12
        End Get
        Set(ByVal value As clsKalKonst)
            mK12 = value
        End Set
    End Property
    Public Property K21 As clsKalKonst
        Get
            Return mK21
        End Get
        Set(ByVal value As clsKalKonst)
            mK21 = value
        End Set
    End Property
    Public Property K22 As clsKalKonst
        Get
            Return mK22
        End Get
        Set(ByVal value As clsKalKonst)
            mK22 = value
        End Set
    End Property
    Public Property NMinusU As Integer
        Get
            Return mNMinusU
        End Get
        Set(ByVal value As Integer)
            mNMinusU = value
        End Set
    End Property
    ''' <summary>
    ''' Any identifier other than the six gives Nothing, and so does one whose property was never
    ''' set.
    ''' </summary>
    Public Function GetKalKonstByKenn(ByVal kenn As Integer) As clsKalKonst
        If kenn = 10 Then
            Return K10
        ElseIf kenn = 20 Then
            Return K20
        ElseIf kenn = 11 Then
            Return K11
        ElseIf kenn = 12 Then
            Return K12
        ElseIf kenn = 21 Then
            Return K21
        ElseIf kenn = 22 Then
            Return K22
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Group 0 covers K10 and K20, and any other value covers K11, K12, K21 and K22. Or does not
    ''' short-circuit, so every constant of the chosen group is read and each one must be set, or a
    ''' NullReferenceException follows.
    ''' </summary>
    Public Function IsSigVorhanden(ByVal grp As Integer) As Boolean
        If grp = 0 Then
            If mK10.BerIsSig Or mK20.BerIsSig Then Return True
            Return False
        Else
            If mK11.BerIsSig Or mK12.BerIsSig Or mK21.BerIsSig Or mK22.BerIsSig Then Return True
            Return False
        End If
    End Function
End Class
