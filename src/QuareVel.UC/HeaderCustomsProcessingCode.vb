' Holds one customs processing code record, identified by six key values (job number, CR number,
' user ID, sequence number, customs procedure code and additional sequence number), plus a
' dictionary manager that loads every record matching five of those values. Record data moves
' between the private fields and the structure msHeaderCustomsProcessingCode, and the structure is
' exchanged with the data component through IHeaderCustomsProcessingCode. LoadRecord fills the
' fields from the store, and Save or Update writes them back. Both writes require that no rules
' are broken and that the object is dirty. The manager is created once per process by its first
' GetInstance call, and Refresh reloads it.
#Region " Imports "

Imports System
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports TradEConnectUC
Imports QuareVel.DC
Imports QuareVel.Shared

#End Region

#Region " HeaderCustomsProcessingCode class "

''' <summary>
''' Keeps the editable values in private fields. The structure field is the snapshot last exchanged
''' with the data component, and Rollback restores the fields from it.
''' </summary>
Public Class HeaderCustomsProcessingCode
    Inherits TradEConnectUC.BusinessBase

#Region " Error handler "

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

#End Region

#Region "Get/Set Property and Structure"
    ''' <summary>
    ''' Filled by LoadRecord and written from the fields by Save and Update. LoadObject reads it
    ''' back, so it acts as the restore point for Rollback.
    ''' </summary>
    Private msHeaderCustomsProcessingCode As QuareVel.Shared.Structures.structHeaderCustomsProcessingCode

    ''' <summary>
    ''' JobNumber is one of the six key parts passed to the data component by LoadRecord, Delete and
    ''' Update. Like the other validated setters, it stores the value first and calls Validate only
    ''' when Loading is False, so the manager's bulk fill skips per-field validation.
    ''' </summary>
    <MaxLength(12), NotEmpty(), NotNull(), DisplayName("Job Number")> Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            mstrJobNumber = Value
            If Not Loading Then
                Validate("JobNumber")
            End If
        End Set
    End Property

    <NotEmpty(), MaxLength(20), NotNull(), DisplayName("CR Number")> Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
            If Not Loading Then
                Validate("CRNumber")
            End If
        End Set
    End Property

    <NotEmpty(), MaxLength(18), DisplayName("User ID"), NotNull()> Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If Not Loading Then
                Validate("UserID")
            End If
        End Set
    End Property

    <MaxLength(2), DisplayName("Sequence Number"), NotEmpty(), NotNull()> Public Property SequenceNumber() As Integer
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            mintSequenceNumber = Value
            If Not Loading Then
                Validate("SequenceNumber")
            End If
        End Set
    End Property

    <MaxLength(7), DisplayName("Customs Procedure Code")> Public Property CustomsProcedureCode() As String
        Get
            Return mstrCustomsProcedureCode
        End Get
        Set(ByVal Value As String)
            mstrCustomsProcedureCode = Value
            If Not Loading Then
                Validate("CustomsProcedureCode")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The manager fills this from the Additional_Sequence_Number column and makes it the last part
    ''' of the composite Key.
    ''' </summary>
    <MaxLength(5), DisplayName("Addtional Sequence Number"), NotEmpty(), NotNull()> Public Property AdditionalSequenceNumber() As Integer
        Get
            Return mintAdditionalSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            mintAdditionalSequenceNumber = Value
            If Not Loading Then
                Validate("AdditionalSequenceNumber")
            End If
        End Set
    End Property

    <MaxLength(35), DisplayName("Processing Code One")> Public Property ProcessingCodeOne() As String
        Get
            Return mstrProcessingCodeOne
        End Get
        Set(ByVal Value As String)
            mstrProcessingCodeOne = Value
            If Not Loading Then
                Validate("ProcessingCodeOne")
            End If
        End Set
    End Property

    <MaxLength(35), DisplayName("Processing Code Two")> Public Property ProcessingCodeTwo() As String
        Get
            Return mstrProcessingCodeTwo
        End Get
        Set(ByVal Value As String)
            mstrProcessingCodeTwo = Value
            If Not Loading Then
                Validate("ProcessingCodeTwo")
            End If
        End Set
    End Property

    <MaxLength(35), DisplayName("Processing Code Three")> Public Property ProcessingCodeThree() As String
        Get
            Return mstrProcessingCodeThree
        End Get
        Set(ByVal Value As String)
            mstrProcessingCodeThree = Value
            If Not Loading Then
                Validate("ProcessingCodeThree")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the key and code properties, this setter never calls Validate, whatever the Loading
    ''' state.
    ''' </summary>
    <DisplayName("Complete Indicator")> Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    <MaxLength(10), DisplayName("Task ID")> Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)

            ' Assigns only when the stored value is Nothing or differs from the new value after
            ' trimming the stored one. For example, stored "T1  " and new value "T1" compare
            ' equal, so nothing is assigned and Validate is not called. In VB string comparison
            ' Nothing equals "", so setting Nothing over "" is also ignored.
            If mstrTaskID Is Nothing OrElse Not (mstrTaskID.Trim() = Value) Then
                mstrTaskID = Value
                If Not Loading Then
                    Validate("TaskID")
                End If
            End If

        End Set
    End Property

    <DisplayName("Time Stamp")> Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)

            mdteTimeStamp = Value

        End Set
    End Property

    ''' <summary>
    ''' Dictionary key used by HeaderCustomsProcessingCodeMgr.Add and returned by ToString. The
    ''' setter runs no validation and is not part of the structure.
    ''' </summary>
    Public Property [Key]() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)
            mstrKey = Value
        End Set
    End Property

    'fields to hold the values

    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mintSequenceNumber As Integer = 0
    Private mstrCustomsProcedureCode As String = ""
    Private mintAdditionalSequenceNumber As Integer = 0
    Private mstrProcessingCodeOne As String = ""
    Private mstrProcessingCodeTwo As String = ""
    Private mstrProcessingCodeThree As String = ""
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    ''' <summary>
    ''' Assigning Nothing to a DateTime gives its default value, DateTime.MinValue, until a load or
    ''' the property sets it.
    ''' </summary>
    Private mdteTimeStamp As DateTime = Nothing

    Private mstrKey As String = ""
#End Region

#Region " Constructors "

    ''' <summary>
    ''' Starts with a new BrokenRules set and registers JobNumber through BrokenRule with True. The
    ''' keyed constructor skips this, so the two constructors leave different rule states behind.
    ''' </summary>
    Public Sub New()
        mobjRules = New TradEConnectUC.BrokenRules
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    'the key must be set after the constructor but before the load
    Public Sub New(ByVal strKey As String)
        mobjRules = New TradEConnectUC.BrokenRules
        mstrKey = strKey
    End Sub

#End Region

#Region " ToString "

    ''' <summary>
    ''' Returns the composite key, so list displays and debug output show the record's identity
    ''' string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mstrKey
    End Function

#End Region

#Region " Load Record "

    ''' <summary>
    ''' Looks up the record using the six key fields as they stand, so the key properties must be
    ''' set before calling. LoadObject then overwrites every field, key fields included, with the
    ''' returned values.
    ''' </summary>
    Public Sub LoadRecord()
        Try
            Dim objDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC
            msHeaderCustomsProcessingCode = objDC.Load(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber, mstrCustomsProcedureCode, mintAdditionalSequenceNumber)
            objDC = Nothing
            LoadObject()
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Assigns straight to the fields rather than through the properties, so no Validate call and
    ''' no TaskID change check runs. Key is not touched.
    ''' </summary>
    Private Sub LoadObject()
        mstrJobNumber = msHeaderCustomsProcessingCode.JobNumber
        mstrCRNumber = msHeaderCustomsProcessingCode.CRNumber
        mstrUserID = msHeaderCustomsProcessingCode.UserID
        mintSequenceNumber = msHeaderCustomsProcessingCode.SequenceNumber
        mstrCustomsProcedureCode = msHeaderCustomsProcessingCode.CustomsProcedureCode
        mintAdditionalSequenceNumber = msHeaderCustomsProcessingCode.AdditionalSequenceNumber
        mstrProcessingCodeOne = msHeaderCustomsProcessingCode.ProcessingCodeOne
        mstrProcessingCodeTwo = msHeaderCustomsProcessingCode.ProcessingCodeTwo
        mstrProcessingCodeThree = msHeaderCustomsProcessingCode.ProcessingCodeThree
        mbolCompleteIndicator = msHeaderCustomsProcessingCode.CompleteIndicator
        mstrTaskID = msHeaderCustomsProcessingCode.TaskID
        mdteTimeStamp = msHeaderCustomsProcessingCode.TimeStamp
    End Sub

#End Region

#Region " Rollback "

    ''' <summary>
    ''' Discards unsaved edits by copying the snapshot back. Before any LoadRecord, Save or Update,
    ''' the snapshot holds only the structure's initial values.
    ''' </summary>
    Public Sub Rollback()
        LoadObject()
    End Sub

#End Region

#Region " Delete "

    ''' <summary>
    ''' Removes the stored row matching the six current key fields. The object's own fields, the
    ''' snapshot and the manager's dictionary are left unchanged, and no change event is raised.
    ''' </summary>
    Public Sub Delete()
        Try
            Dim objDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC
            objDC.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber, mstrCustomsProcedureCode, mintAdditionalSequenceNumber)
            objDC = Nothing
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region " Save "

    ''' <summary>
    ''' Writes nothing, and raises no error, when any rule is broken or the object is not dirty.
    ''' Otherwise it copies all twelve values, key parts included, into the snapshot before handing
    ''' it to the data component.
    ''' </summary>
    Public Sub Save()
        Try
            If mobjRules.Count = 0 Then
                If mblnDirty Then
                    ' copy over the values
                    With msHeaderCustomsProcessingCode
                        .JobNumber = mstrJobNumber
                        .CRNumber = mstrCRNumber
                        .UserID = mstrUserID
                        .SequenceNumber = mintSequenceNumber
                        .CustomsProcedureCode = mstrCustomsProcedureCode
                        .AdditionalSequenceNumber = mintAdditionalSequenceNumber
                        .ProcessingCodeOne = mstrProcessingCodeOne
                        .ProcessingCodeTwo = mstrProcessingCodeTwo
                        .ProcessingCodeThree = mstrProcessingCodeThree
                        .CompleteIndicator = mbolCompleteIndicator
                        .TaskID = mstrTaskID
                        .TimeStamp = mdteTimeStamp

                    End With
                    ' update the data
                    Dim objDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC
                    objDC.Save(msHeaderCustomsProcessingCode)
                    objDC = Nothing

                    ' Listeners are told the record was Added. The dirty flag is cleared only
                    ' after the data component call returns, so a failed save leaves the object
                    ' dirty.
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                    mblnDirty = False
                End If
            End If
        Catch ex As System.Exception
            Throw ex
        End Try

    End Sub
#End Region

#Region " Update "

    ''' <summary>
    ''' Copies only the six non-key values into the snapshot. The current key fields are passed
    ''' separately, so the snapshot's key members keep the values from the last load or save. For
    ''' example, if JobNumber changes from "J1" to "J2", the call receives "J2" while the snapshot
    ''' still holds "J1".
    ''' </summary>
    Public Sub Update()
        Try
            If mobjRules.Count = 0 Then
                If mblnDirty Then
                    With msHeaderCustomsProcessingCode
                        .ProcessingCodeOne = mstrProcessingCodeOne
                        .ProcessingCodeTwo = mstrProcessingCodeTwo
                        .ProcessingCodeThree = mstrProcessingCodeThree
                        .CompleteIndicator = mbolCompleteIndicator
                        .TaskID = mstrTaskID
                        .TimeStamp = mdteTimeStamp

                    End With
                    Dim objDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC
                    objDC.Update(msHeaderCustomsProcessingCode, mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber, mstrCustomsProcedureCode, mintAdditionalSequenceNumber)
                    objDC = Nothing
                    ' Raises the Update change, then clears dirty, in the same order as Save.
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Update))
                    mblnDirty = False
                End If
            End If


        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub
#End Region

End Class

#End Region

#Region " HeaderCustomsProcessingCodeMgr Class "

''' <summary>
''' Collection of HeaderCustomsProcessingCode objects stored in the DictionaryBase hashtable under
''' each object's Key string.
''' </summary>
Public Class HeaderCustomsProcessingCodeMgr
    Inherits Collections.DictionaryBase

    ''' <summary>
    ''' One shared manager per process, set only by GetInstance.
    ''' </summary>
    Private Shared mobjHeaderCustomsProcessingCodeMgr As HeaderCustomsProcessingCodeMgr

#Region " Singleton "

    ''' <summary>
    ''' Builds the manager only on the first call. Later calls return that instance whatever
    ''' arguments they pass. For example, after GetInstance("J1", ...), calling GetInstance("J2",
    ''' ...) still returns J1's rows, and Refresh is needed to load J2's.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer, ByVal strCustomsProcedureCode As String) As HeaderCustomsProcessingCodeMgr
        If mobjHeaderCustomsProcessingCodeMgr Is Nothing Then
            mobjHeaderCustomsProcessingCodeMgr = New HeaderCustomsProcessingCodeMgr(strJobNumber, strCRNumber, strUserID, intSequenceNumber, strCustomsProcedureCode)
        End If
        Return mobjHeaderCustomsProcessingCodeMgr
    End Function

    ''' <summary>
    ''' Protected so callers go through GetInstance. The dictionary is filled during construction.
    ''' </summary>
    Protected Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer, ByVal strCustomsProcedureCode As String)
        Load(strJobNumber, strCRNumber, strUserID, intSequenceNumber, strCustomsProcedureCode)
    End Sub

#End Region

#Region " Add "

    Public Sub Add(ByVal obj As HeaderCustomsProcessingCode)
        ' The underlying hashtable throws ArgumentException on a duplicate key and on a Nothing
        ' key.
        Dictionary.Add(obj.Key, obj)
    End Sub

#End Region

#Region " Item "

    Public Function Item(ByVal Key As Object) As HeaderCustomsProcessingCode
        ' Returns Nothing when the key is absent, because the hashtable indexer yields null for
        ' missing keys.
        Return CType(Dictionary.Item(Key), HeaderCustomsProcessingCode)
    End Function

#End Region

#Region " Remove "

    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

#End Region

#Region " Load "

    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer, ByVal strCustomsProcedureCode As String)

        Try

            Dim objDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC
            ' Filters on five values. The additional sequence number is not an argument, so one
            ' filter can return several rows that differ only in that column.
            Dim dataSet As DataSet = objDC.LoadRecords(strJobNumber, strCRNumber, strUserID, intSequenceNumber, strCustomsProcedureCode)
            objDC = Nothing
            Dim objHeaderCustomsProcessingCode As HeaderCustomsProcessingCode
            Dim row As DataRow
            For Each row In dataSet.Tables(0).Rows
                ' Key parts are joined with no separator. Job, CR and user are trimmed, but the
                ' procedure code is not. For example, "J1 ", "CR9", "U1", 3, "4000 " and 12 give
                ' "J1CR9U134000 12".
                objHeaderCustomsProcessingCode = New HeaderCustomsProcessingCode(System.Convert.ToString(row("Job_Number")).Trim() & System.Convert.ToString(row("CR_Number")).Trim & System.Convert.ToString(row("User_ID")).Trim & System.Convert.ToInt32(row("Sequence_Number")).ToString & System.Convert.ToString(row("CustomsProcedureCode")) & System.Convert.ToInt32(row("Additional_Sequence_Number")).ToString)
                With objHeaderCustomsProcessingCode
                    ' Turns off setter validation while every column is copied. The flag is set
                    ' back to False at the end of the With block.
                    .Loading = True
                    .Key = System.Convert.ToString(row("Job_Number")).Trim() & System.Convert.ToString(row("CR_Number")).Trim & System.Convert.ToString(row("User_ID")).Trim & System.Convert.ToInt32(row("Sequence_Number")).ToString & System.Convert.ToString(row("CustomsProcedureCode")) & System.Convert.ToInt32(row("Additional_Sequence_Number")).ToString
                    .JobNumber = System.Convert.ToString(row("Job_Number")).Trim()
                    .CRNumber = System.Convert.ToString(row("CR_Number")).Trim
                    .UserID = System.Convert.ToString(row("User_ID")).Trim
                    ' Convert.ToInt32 throws on a DBNull value, so a null key number aborts the
                    ' whole load.
                    .SequenceNumber = System.Convert.ToInt32(row("Sequence_Number"))
                    .CustomsProcedureCode = System.Convert.ToString(row("CustomsProcedureCode")).Trim()
                    .AdditionalSequenceNumber = System.Convert.ToInt32(row("Additional_Sequence_Number"))
                    ' The processing codes are not trimmed. Convert.ToString turns DBNull into an
                    ' empty string.
                    .ProcessingCodeOne = System.Convert.ToString(row("Processing_Code_One"))
                    .ProcessingCodeTwo = System.Convert.ToString(row("Processing_Code_Two"))
                    .ProcessingCodeThree = System.Convert.ToString(row("Processing_Code_Three"))
                    ' A null indicator is read as False, so "unknown" and "not complete" cannot be
                    ' told apart after loading.
                    If IsDBNull(row("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = System.Convert.ToBoolean(row("Complete_Indicator"))
                    End If

                    ' Goes through the TaskID change check. A new object's field is "", so an
                    ' empty trimmed value is not assigned and the field stays "".
                    .TaskID = System.Convert.ToString(row("Task_ID")).Trim()


                    If IsDBNull(row("Time_Stamp")) Then
                        ' A null timestamp becomes the utility library's minimum date rather than
                        ' DateTime.MinValue.
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = System.Convert.ToDateTime(row("Time_Stamp"))
                    End If


                    .Loading = False
                End With
                ' A duplicate key throws here, and the exception is rethrown with the rows before
                ' it already added.
                Add(objHeaderCustomsProcessingCode)
            Next
            dataSet = Nothing
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region " Refresh "

    ''' <summary>
    ''' Clears the dictionary before reloading with the new filters. If Load throws, the manager
    ''' keeps only the rows added before the failure.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer, ByVal strCustomsProcedureCode As String)
        Dictionary.Clear()
        Load(strJobNumber, strCRNumber, strUserID, intSequenceNumber, strCustomsProcedureCode)
    End Sub

#End Region


End Class

#End Region
