Imports TradEConnectShared.Structures

Namespace Interfaces
    ''' <summary>
    ''' Configuration is keyed by company CR number.
    ''' </summary>
    Public Interface IConfiguration
        Inherits IBaseInterface

        Function LoadRecord(ByVal strCompanyCRNumber As String) As structConfiguration
        ''' <summary>
        ''' Save takes no key argument, unlike Update, which passes the CR number ByRef.
        ''' </summary>
        Sub Save(ByVal sConfiguration As structConfiguration)
        Sub Update(ByVal sConfiguration As structConfiguration, ByRef strCompanyCRNumber As String)
        Sub Delete(ByVal strCompanyCRNumber As String)
        'Begin : Modified (R22.01) on 28 December 2021 - To avoid error while updating the image
        Sub DeleteProxy()
        'End : Modified (R22.01) on 28 December 2021
    End Interface
End Namespace
