' Binds the calibration routines of kalibri.dll; the module holds no state, so each routine is
' called on its own with variables the caller owns. Every numeric argument is ByRef, so the DLL
' receives addresses and can write results such as the correction and fehlerkennung back into the
' caller's variables.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices

Module ModKalibri
    Public Const K10K20 As Integer = 2

    ''' <summary>
    ''' The number after @ in each alias is the stdcall byte count of the arguments: five 4-byte
    ''' addresses give 20. Adding or dropping a parameter therefore changes the entry name. kalekon
    ''' below binds this same entry under other parameter names.
    ''' </summary>
    Public Declare Sub KalKonst Lib "kalibri.dll" Alias "_KALEKON@20" _
    (ByRef sroh As Double, ByRef nant As Integer, ByRef eike As Double, ByRef dkal As Double, ByRef fehlerkennung As Integer)

    Public Declare Sub KalZykl Lib "kalibri.dll" Alias "_KALZYKL@20" _
    (ByRef sroh As Double, ByRef fmas As Double, ByRef ziko As Double, ByRef dzyk As Double, ByRef fehlerkennung As Integer)

    Public Declare Sub KalMet Lib "kalibri.dll" Alias "_KALMETO@36" _
    (ByRef sroh As Double, ByRef xno As Double, ByRef xlam As Double, ByRef TempStand As Double, ByRef DruckStand As Double, ByRef TempZiel As Double, ByRef DruckZiel As Double, ByRef dmet As Double, ByRef fehlerkennung As Integer)

    Public Declare Sub KalHori Lib "kalibri.dll" Alias "_KALHORI@36" _
    (ByRef ssch As Double, ByRef HPfeilerStand As Double, ByRef HDreiStand As Double, ByRef HKippStand As Double, ByRef HPfeilerZiel As Double, ByRef HDreiZiel As Double, ByRef HRefZiel As Double, ByRef sHorz As Double, ByRef fehlerkennung As Integer)

    ''' <summary>
    ''' Twenty-five addresses make the 100 in the alias. Arguments are matched only by position, so
    ''' their order must stay exactly as declared.
    ''' </summary>
    Public Declare Sub KalStre Lib "kalibri.dll" Alias "_KALSTRE@100" _
    (ByRef MaxIter As Integer, ByRef Feinmass As Double, ByRef AnzPunkte As Integer, ByRef KennPunktAbstand As Integer, ByRef SollAbstandPunktFirst As Double, _
    ByRef AnzBeob As Integer, ByRef IdxStand As Integer, ByRef IdxZiel As Integer, ByRef BeobIstKorr As Double, _
    ByRef ResBeob As Double, ByRef KennFehlBeob As Integer, ByRef IterIst As Integer, ByRef AnzAnt As Integer, _
    ByRef KalKonst As Double, ByRef IsSigKalKonst As Integer, ByRef SigKalKonst As Double, ByRef KennZykl As Integer, _
    ByRef KoeffZykl As Double, ByRef IsSigZykl As Integer, ByRef SigZykl As Double, _
    ByRef FraktilNormal As Double, ByRef SummePVV As Double, ByRef DiffBeobUnbek As Integer, _
    ByRef Sig00 As Double, ByRef fehlerkennung As Integer)

    'dmet:= -(nho*sRoh)
    Public Declare Sub kalekon Lib "kalibri.dll" Alias "_KALEKON@20" _
    (ByRef sRoh As Double, ByRef AnzAnt As Integer, ByRef KalKonst As Double, ByRef dKal As Double, ByRef fehlerkennung As Integer)

    ''' <summary>
    ''' Two ByVal arguments, a string pointer and its length, give the 8 in the alias.
    ''' </summary>
    Public Declare Sub kalvers Lib "kalibri.dll" Alias "_KALVERS@8" _
    (ByVal vdat As String, ByVal lenvdat As Integer)
End Module
