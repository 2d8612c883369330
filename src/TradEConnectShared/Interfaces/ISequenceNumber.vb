' Declares access to sequence-number records keyed by company CR number and sequence range type.
' Reads come back either as a DataSet or as one structSequenceNumber; writes go through Save,
' Update, UpdateDataset or the delete overloads.
Option Strict On

Imports System.Data
Imports TradEConnectShared.Structures

Namespace Interfaces
    Public Interface ISequenceNumber
#Region "Inherits"
        Inherits IBaseInterface
#End Region

#Region "Description"
#End Region

#Region "Public Function"
        Function LoadProxyByCRNumber(ByVal strCompanyCRNumber As String) As DataSet
        ''' <summary>
        ''' A single record needs both keys, while LoadRecords and LoadProxyByCRNumber take only the
        ''' company number and return a DataSet.
        ''' </summary>
        Function LoadRecord(ByVal strCompanyCRNumber As String, _
                            ByVal strSequenceRangeType As String) As structSequenceNumber
        Function LoadRecords(ByVal strCompanyCRNumber As String) As DataSet
#End Region

#Region "Public Sub"
        Sub Save(ByVal sSequenceNumber As structSequenceNumber)
        Sub Update(ByVal sSequenceNumber As structSequenceNumber, _
                   ByRef strCompanyCRNumber As String, _
                   ByRef strSequenceRangeType As String)
        Function UpdateDataset(ByRef dsSequenceNumber As DataSet, ByRef strCompanyCRNumber As String, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' Deletes by both keys; the second parameter is named strSequenceRange, not
        ''' strSequenceRangeType as in LoadRecord and Update.
        ''' </summary>
        Sub Delete(ByVal strCompanyCRNumber As String, ByVal strSequenceRange As String)
        Sub DeleteAll(ByVal strCompanyCRNumber As String)
        ''' <summary>
        ''' The parameterless overload takes no company number, unlike the overload above it.
        ''' </summary>
        Sub DeleteAll() ' overload
#End Region

    End Interface
End Namespace
