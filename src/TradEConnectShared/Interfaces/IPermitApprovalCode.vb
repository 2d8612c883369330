' Declares the record contract for permit approval codes: load one structPermitApprovalCode by its
' code, and save, update or delete by that same code.
Option Strict On

Imports TradEConnectShared.Structures

Namespace Interfaces
    Public Interface IPermitApprovalCode
        Inherits IBaseInterface

#Region "Public Function"
        Function LoadRecord(ByVal strCASCPermitCode As String) As structPermitApprovalCode
#End Region

#Region "Public Sub"
        ''' <summary>
        ''' The code is passed ByRef in Save and Update, so an implementation may write a changed
        ''' key back into the caller's variable.
        ''' </summary>
        Sub Save(ByVal sPermitApprovalCode As structPermitApprovalCode, ByRef strCASCPermitCode As String)
        Sub Update(ByVal sPermitApprovalCode As structPermitApprovalCode, ByRef strCASCPermitCode As String)
        Sub Delete(ByVal strCASCPermitCode As String)
#End Region

    End Interface
End Namespace
