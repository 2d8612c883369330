Imports TradEConnectShared.Structures

Namespace Interfaces
    ''' <summary>
    ''' Shadows hides the base parameterless LoadProxy. Through this interface, only
    ''' LoadProxy(strInhouseShortCode) is visible without a cast to IBaseInterface.
    ''' </summary>
    Public Interface IHarmoniseSystemCode
        Inherits IBaseInterface

        'Begin : Added (R20.07.17) - LS Change
        Shadows Function LoadProxy(ByVal strInhouseShortCode As String) As DataSet
        'End : Added (R20.07.17) - LS Change
        Function LoadProxyByCode(ByVal strHSCode As String) As DataSet
        'Begin : Modified to use short code
        Function LoadRecordByShCd(ByVal strShortCode As String) As structHarmoniseSystemCode
        ''' <summary>
        ''' There are lookups both by short code and by HS code.
        ''' </summary>
        Function LoadRecordByHSCode(ByVal strHSCode As String) As structHarmoniseSystemCode

        ''' <summary>
        ''' This returns an Integer count, not a Boolean, so callers can tell one match from
        ''' several.
        ''' </summary>
        Function CountHSCode(ByVal strHSCode As String) As Integer
        'End : Modified to use short code
        Function LoadRecordByShCdCusCom(ByVal strShortCode As String) As structHarmoniseSystemCodeTemp
        ''' <summary>
        ''' The short code is ByRef, so an implementation can hand the key back.
        ''' </summary>
        Sub Save(ByVal sHarmoniseSystemCode As structHarmoniseSystemCode, ByRef strInhouseShortCode As String)
        'Begin : Added to use as update CusCom product information 
        Sub SaveCusCom(ByVal sHarmoniseSystemCode As structHarmoniseSystemCodeTemp, ByRef strInhouseShortCode As String)
        'End : Added to use as update CusCom product information 

        Sub UpdateHSOnly(ByVal sHarmoniseSystemCode As structHarmoniseSystemCode, ByRef strInhouseShortCode As String)
        'Begin : Modified (on R20.12.6) - update HS Code only (not in TR40(old))
        Sub UpdateHSOnlyCusCom(ByVal sHarmoniseSystemCode As structHarmoniseSystemCodeTemp, ByRef strInhouseShortCode As String)
        'End : Modified (on R20.12.6)
        Sub UpdateWithCASCProductLink(ByVal sHarmoniseSystemCode As structHarmoniseSystemCode, ByRef strInhouseShortCode As String)
        ''' <summary>
        ''' The Update variants differ in which linked data they include: HS only, CASC product
        ''' link, licence link, or all.
        ''' </summary>
        Sub UpdateWithLicenseLink(ByVal sHarmoniseSystemCode As structHarmoniseSystemCode, ByRef strInhouseShortCode As String)
        ''' <summary>
        ''' UpdateAll has the same signature as the narrower updates, so the choice of member
        ''' decides what is written.
        ''' </summary>
        Sub UpdateAll(ByVal sHarmoniseSystemCode As structHarmoniseSystemCode, ByRef strInhouseShortCode As String)
        ''' <summary>
        ''' Delete takes only the short code.
        ''' </summary>
        Sub Delete(ByVal strInhouseShortCode As String)

        'Begin : Modified (R20.12.8) - New & Old product
        Function LoadProxyNew(ByVal strInhouseShortCode As String) As DataSet
        ''' <summary>
        ''' LoadProxyNew has overloads with and without a short code.
        ''' </summary>
        Function LoadProxyNew() As DataSet
        ''' <summary>
        ''' The "New" and "Old" sets each have their own load-by-code and delete members.
        ''' </summary>
        Function LoadProxyByCodeNew(ByVal strHSCode As String) As DataSet
        'Begin : Modified (R20.12.8) delete 
        Sub DeleteNewHSCode(ByVal strInhouseShortCode As String)
        'End : Modified (R20.12.8)
        Function LoadProxyOld(ByVal strInhouseShortCode As String) As DataSet
        ''' <summary>
        ''' The parameterless LoadProxyOld is declared here, since the Shadows hides the base
        ''' LoadProxy.
        ''' </summary>
        Function LoadProxyOld() As DataSet
        ''' <summary>
        ''' Keep these in step with the "New" members when signatures change.
        ''' </summary>
        Function LoadProxyByCodeOld(ByVal strHSCode As String) As DataSet
        'Begin : Modified (R20.12.8) delete 
        Sub DeleteOldHSCode(ByVal strInhouseShortCode As String)
        'End : Modified (R20.12.8)
        'End : Modified (R20.12.8)
    End Interface
End Namespace
