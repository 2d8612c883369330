Imports System
Imports System.Collections.Generic
Imports Business.Rules.Base
Imports QuareVel.Shared.Interfaces
Imports System.Windows.Forms

''' <summary>
''' A plain List of OutwardUpdate entries filled by one of the private Load overloads. List raises
''' no change events, so a control bound to it does not see Add, Clear or DoSort until it is bound
''' again.
''' </summary>
Public Class OutwardUpdates
    Inherits List(Of QuareVel.UC.OutwardUpdate)


#Region "Constructors"

    ''' <summary>
    ''' This constructor loads the records that match the criteria: CRNumber and UserID and MessageType
    ''' </summary>
    ''' <param name="strCRNumber">CRNumber</param>
    ''' <param name="strUserID">UserID</param>
    ''' <param name="strMessageType">MessageType</param>
    ''' <param name="blnLoad">Optional, Load the records, Default=True, False - leads to just a blank set of Entities</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal strMessageType As String, _
                   Optional ByVal blnLoad As Boolean = True)

        ' Passing False for blnLoad leaves the list empty. Every Load overload is private, so such
        ' a list can be filled later only through Refresh or by adding items directly.
        MyBase.New()

        If blnLoad Then
            '	Load recordsets
            Load(strCRNumber, strUserID, strMessageType)
        End If

    End Sub

    ''' <summary>
    ''' This constructor loads the records that match the criteria: CRNumber and UserID and MessageType and MessageStatus
    ''' </summary>
    ''' <param name="strCRNumber">CRNumber</param>
    ''' <param name="strUserID">UserID</param>
    ''' <param name="strMessageType">MessageType</param>
    ''' <param name="strMessageStatus">MessageStatus</param>
    ''' <param name="blnLoad">Optional, Load the records, Default=True, False - leads to just a blank set of Entities</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal strMessageType As String, _
                   ByVal strMessageStatus As String, _
                   Optional ByVal blnLoad As Boolean = True)
        MyBase.New()

        If blnLoad Then
            '	Load recordsets
            Load(strCRNumber, strUserID, strMessageType, strMessageStatus)
        End If

    End Sub

    ''' <summary>
    ''' This constructor loads the records that match the criteria: 
    ''' </summary>
    ''' <param name="strCRNumber">CRNumber</param>
    ''' <param name="strUserID">UserID</param>
    ''' <param name="strMessageType">MessageType</param>
    ''' <param name="strUpdateIndicator">UpdateIndicator</param>
    ''' <param name="strMessageStatus">MessageStatus</param>
    ''' <param name="blnLoad">Optional, Load the records, Default=True, False - leads to just a blank set of Entities</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal strMessageType As String, _
                   ByVal strUpdateIndicator As String, _
                   ByVal strMessageStatus As String, _
                   Optional ByVal blnLoad As Boolean = True)

        ' In this overload the update indicator comes before the status, while the four-string
        ' overload takes status fourth. The overloads differ only by argument count, so swapped
        ' arguments still compile.
        MyBase.New()

        If blnLoad Then
            '	Load recordsets
            Load(strCRNumber, strUserID, strMessageType, strUpdateIndicator, strMessageStatus)
        End If

    End Sub

    ''' <summary>
    ''' This constructor loads the records that match the criteria: CRNumber, UserID, MessageType, UpdateIndicator, 
    ''' MessageStatus, dteDateFrom, dteDateTo
    ''' </summary>
    ''' <param name="strCRNumber">CRNumber</param>
    ''' <param name="strUserID">UserID</param>
    ''' <param name="strMessageType">MessageType</param>
    ''' <param name="strUpdateIndicator">UpdateIndicator</param>
    ''' <param name="strMessageStatus">MessageStatus</param>
    ''' <param name="dteDateFrom">DateFrom</param>
    ''' <param name="dteDateTo">DateTo</param>
    ''' <param name="ObjProgressbar">ProgressBar</param>
    ''' <param name="blnLoad">Optional, Load the records, Default=True, False - leads to just a blank set of Entities</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal strMessageType As String, _
                   ByVal strUpdateIndicator As String, _
                   ByVal strMessageStatus As String, _
                   ByVal dteDateFrom As Date, _
                   ByVal dteDateTo As Date, _
                   ByRef ObjProgressbar As ToolStripProgressBar, _
                   Optional ByVal blnLoad As Boolean = True)

        ' The progress bar is stepped once per database row during the load, so the caller must
        ' have it set up before this constructor runs.
        MyBase.New()

        If blnLoad Then
            '	Load recordsets
            Load(strCRNumber, strUserID, strMessageType, strUpdateIndicator, strMessageStatus, dteDateFrom, _
                 dteDateTo, ObjProgressbar)
        End If

    End Sub

    ''' <summary>
    ''' This constructor loads the records that match the criteria: CRNumber, UserIDC, MessageType, dteDateFrom, dteDateTo
    ''' </summary>
    ''' <param name="strCRNumber">CRNumber</param>
    ''' <param name="strUserID">UserID</param>
    ''' <param name="strMessageType">MessageType</param>
    ''' <param name="dteDateFrom">DateFrom</param>
    ''' <param name="dteDateTo">DateTo</param>
    ''' <param name="objProgressBar">ProgressBar</param>
    ''' <param name="blnLoad">Optional, Load the records, Default=True, False - leads to just a blank set of Entities</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal strMessageType As String, _
                   ByVal dteDateFrom As Date, _
                   ByVal dteDateTo As Date, _
                   ByRef objProgressBar As ToolStripProgressBar, _
                   Optional ByVal blnLoad As Boolean = True)

        MyBase.New()

        If blnLoad Then
            '	Load recordsets
            Load(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo, objProgressBar)
        End If

    End Sub

#End Region

#Region "Core Methods"

    ''' <summary>
    ''' This Load method returns and loads the list array with a recordset based on the input arguments,
    ''' which at the same time also satisfy the Where clause of the SQL. We basically have five load methods each with
    ''' the same name and different number of arguments.
    ''' </summary>
    ''' <param name="strCRNumber"></param>
    ''' <param name="strUserID"></param>
    ''' <param name="strMessageType"></param>
    ''' <remarks></remarks>
    Private Sub Load(ByVal strCRNumber As String, _
                     ByVal strUserID As String, _
                     ByVal strMessageType As String)

        Dim odrRecord As DataRow
        Dim odsRecords As DataSet
        Dim oOutwardUpdateDC As IOutwardUpdate
        Dim oOutwardUpdate As OutwardUpdate

        Try
            '	Load OutwardUpdate Entities collection
            oOutwardUpdateDC = New QuareVel.DC.OutwardUpdateDC
            ' LoadRecords must return a DataSet with at least one table. A table with no rows
            ' leaves the list empty.
            odsRecords = oOutwardUpdateDC.LoadRecords(strCRNumber, strUserID, strMessageType)
            oOutwardUpdateDC = Nothing
            '	Populate OutwardUpdate Entities collection
            For Each odrRecord In odsRecords.Tables(0).Rows
                ' Convert.ToString turns a DBNull column into an empty string, so a null key
                ' column gives an entry with a blank key field rather than an exception.
                oOutwardUpdate = New OutwardUpdate( _
                                    Convert.ToString(odrRecord.Item("Job_Number")).Trim, _
                                    Convert.ToString(odrRecord.Item("CR_Number")).Trim, _
                                    Convert.ToString(odrRecord.Item("User_ID")).Trim, _
                                    Convert.ToString(odrRecord.Item("Message_Type")).Trim)
                ' LoadRecord is given the same four trimmed key values as the constructor above.
                oOutwardUpdate.LoadRecord( _
                                    Convert.ToString(odrRecord.Item("Job_Number")).Trim, _
                                    Convert.ToString(odrRecord.Item("CR_Number")).Trim, _
                                    Convert.ToString(odrRecord.Item("User_ID")).Trim, _
                                    Convert.ToString(odrRecord.Item("Message_Type")).Trim)
                '	Add to collection
                Add(oOutwardUpdate)
            Next
            odsRecords = Nothing

        Catch oException As Exception
            ' If a row fails partway through, rows already added stay in the list, so the caller
            ' gets the exception with a partly filled list.
            Throw oException
        End Try

    End Sub

    ''' <summary>
    ''' This Load method returns and loads the list array with a recordset based on the input arguments,
    ''' which at the same time also satisfy the Where clause of the SQL. We basically have five load methods each with
    ''' the same name and different number of arguments.
    ''' </summary>
    ''' <param name="strCRNumber"></param>
    ''' <param name="strUserID"></param>
    ''' <param name="strMessageType"></param>
    ''' <param name="strMessageStatus"></param>
    ''' <remarks></remarks>
    Private Sub Load(ByVal strCRNumber As String, _
                     ByVal strUserID As String, _
                     ByVal strMessageType As String, _
                     ByVal strMessageStatus As String)
        Dim odrRecord As DataRow
        Dim odsRecords As DataSet
        Dim oOutwardUpdateDC As IOutwardUpdate
        Dim oOutwardUpdate As OutwardUpdate

        Try
            '	Load OutwardUpdate Entities collection
            oOutwardUpdateDC = New QuareVel.DC.OutwardUpdateDC
            odsRecords = oOutwardUpdateDC.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            oOutwardUpdateDC = Nothing
            '	Populate OutwardUpdate Entities collection
            For Each odrRecord In odsRecords.Tables(0).Rows
                oOutwardUpdate = New OutwardUpdate( _
                                    Convert.ToString(odrRecord.Item("Job_Number")).Trim, _
                                    Convert.ToString(odrRecord.Item("CR_Number")).Trim, _
                                    Convert.ToString(odrRecord.Item("User_ID")).Trim, _
                                    Convert.ToString(odrRecord.Item("Message_Type")).Trim)
                oOutwardUpdate.LoadRecord( _
                                    Convert.ToString(odrRecord.Item("Job_Number")).Trim, _
                                    Convert.ToString(odrRecord.Item("CR_Number")).Trim, _
                                    Convert.ToString(odrRecord.Item("User_ID")).Trim, _
                                    Convert.ToString(odrRecord.Item("Message_Type")).Trim)
                '	Add to collection
                Add(oOutwardUpdate)
            Next
            odsRecords = Nothing

        Catch oException As Exception
            Throw oException
        End Try

    End Sub

    ''' <summary>
    ''' This Load method returns and loads the list array with a recordset based on the input arguments,
    ''' which at the same time also satisfy the Where clause of the SQL. We basically have five load methods each with
    ''' the same name and different number of arguments.
    ''' </summary>
    ''' <param name="strCRNumber"></param>
    ''' <param name="strUserID"></param>
    ''' <param name="strMessageType"></param>
    ''' <param name="strUpdateIndicator"></param>
    ''' <param name="strMessageStatus"></param>
    ''' <remarks></remarks>
    Private Sub Load(ByVal strCRNumber As String, _
                     ByVal strUserID As String, _
                     ByVal strMessageType As String, _
                     ByVal strUpdateIndicator As String, _
                     ByVal strMessageStatus As String)
        Dim odrRecord As DataRow
        Dim odsRecords As DataSet
        Dim oOutwardUpdateDC As IOutwardUpdate
        Dim oOutwardUpdate As OutwardUpdate

        Try
            '	Load OutwardUpdate Entities collection
            oOutwardUpdateDC = New QuareVel.DC.OutwardUpdateDC
            ' The update indicator is not passed to LoadRecords. Every row matching the other
            ' criteria is fully loaded, then kept or dropped by the indicator test below.
            odsRecords = oOutwardUpdateDC.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            oOutwardUpdateDC = Nothing
            '	Populate OutwardUpdate Entities collection
            For Each odrRecord In odsRecords.Tables(0).Rows
                oOutwardUpdate = New OutwardUpdate( _
                                    Convert.ToString(odrRecord.Item("Job_Number")).Trim, _
                                    Convert.ToString(odrRecord.Item("CR_Number")).Trim, _
                                    Convert.ToString(odrRecord.Item("User_ID")).Trim, _
                                    Convert.ToString(odrRecord.Item("Message_Type")).Trim)
                ' This must run before the indicator test below, because that test reads Detail
                ' from the entry loaded here.
                oOutwardUpdate.LoadRecord( _
                                    Convert.ToString(odrRecord.Item("Job_Number")).Trim, _
                                    Convert.ToString(odrRecord.Item("CR_Number")).Trim, _
                                    Convert.ToString(odrRecord.Item("User_ID")).Trim, _
                                    Convert.ToString(odrRecord.Item("Message_Type")).Trim)

                '	This is the part that we implement the Update Indicator condition by selecting only the
                '	records that satisfy the update indicator condition.
                If oOutwardUpdate.OutwardUpdate.UpdateIndicatorCode = strUpdateIndicator Then
                    '	Add to collection
                    Add(oOutwardUpdate)
                End If
            Next
            odsRecords = Nothing
        Catch oException As Exception
            Throw oException
        End Try


    End Sub

    ''' <summary>
    ''' This Load method returns and loads the list array with a recordset based on the input arguments,
    ''' which at the same time also satisfy the Where clause of the SQL. We basically have five load methods each with
    ''' the same name and different number of arguments.
    ''' </summary>
    ''' <param name="strCRNumber"></param>
    ''' <param name="strUserID"></param>
    ''' <param name="strMessageType"></param>
    ''' <param name="strUpdateIndicator"></param>
    ''' <param name="strMessageStatus"></param>
    ''' <param name="dteDateFrom"></param>
    ''' <param name="dteDateTo"></param>
    ''' <param name="objProgressBar"></param>
    ''' <remarks></remarks>
    Private Sub Load(ByVal strCRNumber As String, _
                     ByVal strUserID As String, _
                     ByVal strMessageType As String, _
                     ByVal strUpdateIndicator As String, _
                     ByVal strMessageStatus As String, _
                     ByVal dteDateFrom As Date, _
                     ByVal dteDateTo As Date, _
                     ByRef objProgressBar As ToolStripProgressBar)

        Dim odrRecord As DataRow
        Dim odsRecords As DataSet
        Dim oOutwardUpdateDC As IOutwardUpdate
        Dim oOutwardUpdate As OutwardUpdate

        Try
            '	Load OutwardUpdate Entities collection
            oOutwardUpdateDC = New QuareVel.DC.OutwardUpdateDC
            ' Here the indicator goes to LoadRecords and is also tested in memory below. A row is
            ' kept only if its loaded Detail code equals strUpdateIndicator.
            odsRecords = oOutwardUpdateDC.LoadRecords(strCRNumber, strUserID, strMessageType, strUpdateIndicator, _
                                                      strMessageStatus, dteDateFrom, dteDateTo)
            ' Maximum is the number of rows read, not the number kept. The bar steps once for
            ' every row, including rows dropped by the indicator test. For example, 40 rows with
            ' 25 matches still give 40 steps.
            oOutwardUpdateDC = Nothing
            '	Then declare Pgb and set Maximum to proper value
            objProgressBar.Maximum = odsRecords.Tables(0).Rows.Count
            '	Populate OutwardUpdate Entities collection
            For Each odrRecord In odsRecords.Tables(0).Rows
                oOutwardUpdate = New OutwardUpdate( _
                                    Convert.ToString(odrRecord.Item("Job_Number")).Trim, _
                                    Convert.ToString(odrRecord.Item("CR_Number")).Trim, _
                                    Convert.ToString(odrRecord.Item("User_ID")).Trim, _
                                    Convert.ToString(odrRecord.Item("Message_Type")).Trim)
                oOutwardUpdate.LoadRecord( _
                                    Convert.ToString(odrRecord.Item("Job_Number")).Trim, _
                                    Convert.ToString(odrRecord.Item("CR_Number")).Trim, _
                                    Convert.ToString(odrRecord.Item("User_ID")).Trim, _
                                    Convert.ToString(odrRecord.Item("Message_Type")).Trim)
                '	This is the part that we implement the Update Indicator condition by selecting only the
                '	records that satisfy the update indicator condition.
                If oOutwardUpdate.OutwardUpdate.UpdateIndicatorCode = strUpdateIndicator Then
                    '	Add to collection
                    Add(oOutwardUpdate)
                End If

                '	Do step on PGB
                objProgressBar.PerformStep()
            Next
            odsRecords = Nothing

        Catch oException As Exception
            Throw oException
        End Try


    End Sub

    ''' <summary>
    ''' This Load method returns and loads the list array with a recordset based on the input arguments,
    ''' which at the same time also satisfy the Where clause of the SQL. We basically have five load methods each with
    ''' the same name and different number of arguments.
    ''' </summary>
    ''' <param name="strCRNumber"></param>
    ''' <param name="strUserID"></param>
    ''' <param name="strMessageType"></param>
    ''' <param name="dteDateFrom"></param>
    ''' <param name="dteDateTo"></param>
    ''' <param name="objProgressBar"></param>
    ''' <remarks></remarks>
    Private Sub Load(ByVal strCRNumber As String, _
                     ByVal strUserID As String, _
                     ByVal strMessageType As String, _
                     ByVal dteDateFrom As Date, _
                     ByVal dteDateTo As Date, _
                     ByRef objProgressBar As ToolStripProgressBar)

        Dim odrRecord As DataRow
        Dim odsRecords As DataSet
        Dim oOutwardUpdateDC As IOutwardUpdate
        Dim oOutwardUpdate As OutwardUpdate

        Try
            '	Instantiates an OutwardUpdateDC object
            oOutwardUpdateDC = New QuareVel.DC.OutwardUpdateDC
            ' LoadAllRecords takes no status or update indicator, so every row it returns is added
            ' without further filtering.
            odsRecords = oOutwardUpdateDC.LoadAllRecords(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo)
            ' The bar steps once per row. Its Value is not reset here, and the size of each step
            ' comes from the caller's Step setting.
            oOutwardUpdateDC = Nothing
            '	Then declare Pgb and set Maximum to proper value
            objProgressBar.Maximum = odsRecords.Tables(0).Rows.Count
            '	Populate OutwardUpdate Entities collection
            For Each odrRecord In odsRecords.Tables(0).Rows
                oOutwardUpdate = New OutwardUpdate( _
                                    Convert.ToString(odrRecord.Item("Job_Number")).Trim, _
                                    Convert.ToString(odrRecord.Item("CR_Number")).Trim, _
                                    Convert.ToString(odrRecord.Item("User_ID")).Trim, _
                                    Convert.ToString(odrRecord.Item("Message_Type")).Trim)
                oOutwardUpdate.LoadRecord( _
                                    Convert.ToString(odrRecord.Item("Job_Number")).Trim, _
                                    Convert.ToString(odrRecord.Item("CR_Number")).Trim, _
                                    Convert.ToString(odrRecord.Item("User_ID")).Trim, _
                                    Convert.ToString(odrRecord.Item("Message_Type")).Trim)
                '	Add to collection
                Add(oOutwardUpdate)

                '	Do step on PGB
                objProgressBar.PerformStep()
            Next
            odsRecords = Nothing
        Catch oException As Exception
            Throw oException
        End Try


    End Sub


#End Region

    ''' <summary>
    ''' Refreshes the recordset that is based on the primary key whos values are provided in the argument.
    ''' </summary>
    ''' <param name="strCRNumber"></param>
    ''' <param name="strUserID"></param>
    ''' <param name="strMessageType"></param>
    ''' <remarks></remarks>
    Public Sub Refresh(ByVal strCRNumber As String, _
                     ByVal strUserID As String, _
                     ByVal strMessageType As String)

        '	First clear the current array list.
        Clear()
        ' Refresh always reloads with the three-argument criteria, whichever overload built the
        ' list. Clear runs first, so if the load throws, the list is left empty or partly filled.
        Load(strCRNumber, strUserID, strMessageType)

    End Sub

#Region "Unimplemented method/property"

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected ReadOnly Property SupportsSortingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' prop is ignored. The key is JobNumber, CRNumber, UserID and MessageType joined with no
    ''' separator and compared in lower case. For example, "J1", "CR9", "U2" and "OUT" match the key
    ''' "j1cr9u2out". With no separator, different splits can give the same key. The first match in
    ''' list order wins, and -1 means no match.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer

        Dim intCounter As Integer

        Try
            For intCounter = 0 To Count - 1
                ' ToLower is called on each of the four header fields, so all of them must be set.
                If Item(intCounter).Outward.Header.JobNumber.ToLower + Item(intCounter).Outward.Header.CRNumber.ToLower + Item(intCounter).Outward.Header.UserID.ToLower + Item(intCounter).Outward.Header.MessageType.ToLower = CStr(key).ToLower Then
                    Return intCounter
                End If
            Next
            Return -1
        Catch oException As Exception
            '	Unhandled errpors are caught here....
            Throw oException
        End Try

    End Function

#End Region

#Region "Item Retrieve Method"

    ''' <summary>
    ''' Finds and returns a specific OutwardUpdate object from the list, based on the key argument value
    ''' </summary>
    ''' <param name="key">the key of the OutwardUpdate to find</param>
    ''' <returns>OutwardUpdate</returns>
    ''' <remarks></remarks>
    Public Overloads Function GetItem(ByVal key As Object) As OutwardUpdate

        ' This always returns a new object. When nothing matches, it is a default OutwardUpdate,
        ' never Nothing, so callers cannot test the result for Nothing to see whether a match was
        ' found.
        Dim oOutwardUpdate As New OutwardUpdate

        Try
            For Each Item As QuareVel.UC.OutwardUpdate In Me
                ' This uses the same joined lower-case key as FindCore. The two must stay in step,
                ' or GetItem and FindCore will disagree on which entry a key names.
                If Item.Outward.Header.JobNumber.ToLower + Item.Outward.Header.CRNumber.ToLower + Item.Outward.Header.UserID.ToLower + Item.Outward.Header.MessageType.ToLower = CStr(key).ToLower Then

                    ' Only header fields are copied, and only JobNumber, CRNumber and UserID are
                    ' trimmed; the rest are copied as they are. The returned object is not the
                    ' list entry, so setting its properties leaves the entry unchanged.
                    oOutwardUpdate.Outward.Header.JobNumber = Item.Outward.Header.JobNumber.Trim
                    oOutwardUpdate.Outward.Header.CRNumber = Item.Outward.Header.CRNumber.Trim
                    oOutwardUpdate.Outward.Header.UserID = Item.Outward.Header.UserID.Trim
                    oOutwardUpdate.Outward.Header.MessageReference = Item.Outward.Header.MessageReference
                    oOutwardUpdate.Outward.Header.UCRID = Item.Outward.Header.UCRID
                    oOutwardUpdate.Outward.Header.UCRDate = Item.Outward.Header.UCRDate
                    oOutwardUpdate.Outward.Header.UCRSequence = Item.Outward.Header.UCRSequence
                    oOutwardUpdate.Outward.Header.DeclarantID = Item.Outward.Header.DeclarantID
                    oOutwardUpdate.Outward.Header.IssuingAuthorityID = Item.Outward.Header.IssuingAuthorityID
                    oOutwardUpdate.Outward.Header.MessageType = Item.Outward.Header.MessageType
                    oOutwardUpdate.Outward.Header.DeclarationType = Item.Outward.Header.DeclarationType
                    oOutwardUpdate.Outward.Header.ApplicationType = Item.Outward.Header.ApplicationType
                    oOutwardUpdate.Outward.Header.DeclarationIndicator = Item.Outward.Header.DeclarationIndicator
                    oOutwardUpdate.Outward.Header.PreviousPermitNumber = Item.Outward.Header.PreviousPermitNumber
                    oOutwardUpdate.Outward.Header.CertificateAdditionalInformation1 = Item.Outward.Header.CertificateAdditionalInformation1
                    oOutwardUpdate.Outward.Header.CertificateAdditionalInformation2 = Item.Outward.Header.CertificateAdditionalInformation2
                    oOutwardUpdate.Outward.Header.CertificateAdditionalInformation3 = Item.Outward.Header.CertificateAdditionalInformation3
                    oOutwardUpdate.Outward.Header.CertificateAdditionalInformation4 = Item.Outward.Header.CertificateAdditionalInformation4
                    oOutwardUpdate.Outward.Header.CertificateAdditionalInformation5 = Item.Outward.Header.CertificateAdditionalInformation5
                    oOutwardUpdate.Outward.Header.AdditionalRecipientID1 = Item.Outward.Header.AdditionalRecipientID1
                    oOutwardUpdate.Outward.Header.AdditionalRecipientID2 = Item.Outward.Header.AdditionalRecipientID2
                    oOutwardUpdate.Outward.Header.AdditionalRecipientID3 = Item.Outward.Header.AdditionalRecipientID3
                    oOutwardUpdate.Outward.Header.BankerGuaranteeCode = Item.Outward.Header.BankerGuaranteeCode
                    oOutwardUpdate.Outward.Header.CancellationReasonCode = Item.Outward.Header.CancellationReasonCode
                    oOutwardUpdate.Outward.Header.StrategicGoodsIndicator = Item.Outward.Header.StrategicGoodsIndicator
                    oOutwardUpdate.Outward.Header.SeastoreGoodsIndicator = Item.Outward.Header.SeastoreGoodsIndicator
                    oOutwardUpdate.Outward.Header.WithCOIndicator = Item.Outward.Header.WithCOIndicator
                    oOutwardUpdate.Outward.Header.CompleteIndicator = Item.Outward.Header.CompleteIndicator
                    oOutwardUpdate.Outward.Header.TaskID = Item.Outward.Header.TaskID
                    oOutwardUpdate.Outward.Header.TimeStamp = Item.Outward.Header.TimeStamp

                    Exit For
                End If
            Next
            Return oOutwardUpdate
        Catch oException As Exception
            Throw oException
        End Try

    End Function


#End Region

#Region "Collection Sort Method"

    ''' <summary>
    ''' Sorts the array accordingly
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DoSort()

        ' Sort orders by HeaderJobNumber ascending, then Reverse flips the whole list so the
        ' highest job number comes first. For example, J001, J003, J002 become J003, J002, J001.
        ' List.Sort is not stable, so entries with equal job numbers come out in no fixed order.
        Sort(AddressOf SortOutwardUpdate)
        ' This is the in-place List.Reverse. It must follow Sort, or the list would only be
        ' flipped, not ordered.
        Me.Reverse()

    End Sub

    ''' <summary>
    ''' Compares using HeaderJobNumber
    ''' </summary>
    ''' <param name="firstOutwardUpdate"></param>
    ''' <param name="secondOutwardUpdate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SortOutwardUpdate(ByVal firstOutwardUpdate As OutwardUpdate, ByVal secondOutwardUpdate As OutwardUpdate) As Integer

        Dim intReturnValue As Integer

        ' Nothing entries sort below any real entry, so after the Reverse in DoSort they end up at
        ' the end of the list. The With target is used only in the branch where firstOutwardUpdate
        ' is not Nothing.
        With firstOutwardUpdate
            If firstOutwardUpdate Is Nothing Then
                If secondOutwardUpdate Is Nothing Then
                    Return 0   '   Both null
                Else
                    Return -1  '   secondOutwardUpdate > firstOutwardUpdate
                End If
            Else
                If secondOutwardUpdate Is Nothing Then
                    Return 1   '   firstOutwardUpdate > secondOutwardUpdate
                Else
                    ' The sort key is HeaderJobNumber, which is a different property from the
                    ' Outward.Header.JobNumber used by FindCore and GetItem.
                    intReturnValue = .HeaderJobNumber.CompareTo(secondOutwardUpdate.HeaderJobNumber)
                    Return intReturnValue
                End If
            End If

        End With

    End Function

#End Region

End Class
