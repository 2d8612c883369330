' Declares load, save, update and delete operations for recipient mailbox records keyed by module
' name, plus a DataSet path for reading and editing many records at once.
Option Strict On

Imports System.Data
Imports TradEConnectShared.Structures

Namespace Interfaces
    Public Interface IRecipientMailbox
#Region "Inherits"
        Inherits IBaseInterface
#End Region

#Region "Description"
#End Region

#Region "Public Function"
        Function LoadRecord(ByVal strModuleName As String) As structRecipientMailbox
        Function LoadRecords() As DataSet
#End Region

#Region "Public Sub"
        Sub Save(ByVal sRecipientMailbox As structRecipientMailbox)
        ''' <summary>
        ''' Unlike Save, Update also takes the module name ByRef, so the implementation may change
        ''' the caller's key variable.
        ''' </summary>
        Sub Update(ByVal sRecipientMailbox As structRecipientMailbox, _
                   ByRef strModuleName As String)
        ''' <summary>
        ''' Both arguments are ByRef: an implementation may replace the caller's DataSet and write
        ''' text into strErrorMessage, in addition to returning the Boolean.
        ''' </summary>
        Function UpdateDataset(ByRef dsRecipientMailbox As DataSet, ByRef strErrorMessage As String) As Boolean
        Sub Delete(ByVal strModuleName As String)
#End Region

    End Interface
End Namespace
