' Two plain data types: an untyped ArrayList subclass, and an entry that stores a string value
' together with an integer error code.
Option Explicit On 

Public Class clsERICHDHoehen
    Inherits System.Collections.ArrayList
End Class
Public Class clsERICHDHoehe
    Private mWert As String
    ''' <summary>
    ''' The error code is only stored and returned here; no code in this class gives it a meaning.
    ''' </summary>
    Private mErrCode As Integer

    Public Property Wert() As String
        Get
            Return mWert
        End Get
        Set(ByVal Value As String)
            mWert = Value
        End Set
    End Property
    Public Property ErrCode() As Integer
        Get
            Return mErrCode
        End Get
        Set(ByVal Value As Integer)
            mErrCode = Value
        End Set
    End Property
End Class
