''' <summary>
''' Event data holding one integer Id, which is meant to take one of the ERICHEVENT constants
''' declared alongside it.
''' </summary>
Public Class clsLANRERIAEventArgs
    Inherits EventArgs

    Public Id As Integer
    Public Const ERICHEVENT_SAVEAS = 1
    Public Const ERICHEVENT_OPENPRJ = 2
    Public Const ERICHEVENT_VIEWAKTINSTRUMENT = 4
    Public Const ERICHEVENT_VIEWAKTSTELLE = 5
    Public Const ERICHEVENT_PRJCHANGED = 6
    Public Const ERICHEVENT_CLOSEPRJ_WITHOUTCHECK = 7

End Class
