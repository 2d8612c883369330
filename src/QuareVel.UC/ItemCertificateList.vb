' Builds in-memory collections of item certificates, each with its certificate descriptions, from
' rows returned by the ItemCertificateDC and ItemCertificateDescriptionDC data layers.
' ItemCertificateMgr keeps one shared instance that stores certificates in a hashtable-backed
' dictionary keyed by a joined key string. ItemCertificateList holds the same certificates in a
' BindingList that bound controls can search. Both classes run the same load: fetch the
' certificate rows for a job, CR number and user, turn each row into an ItemCertificate, then
' fetch and attach that row's "CDS" description rows before adding the certificate. Refresh on
' either class empties the collection and repeats the load, and load errors are thrown on to the
' caller.
#Region " Imports Statements "
Imports System.ComponentModel
Imports QuareVel.DC
Imports QuareVel.Shared.Interfaces
Imports CalnoRix.Utilities
#End Region

''' <summary>
''' Stores ItemCertificate objects by their Key in the DictionaryBase's inner hashtable, so lookups
''' need the exact key string, compared case-sensitively.
''' </summary>
Public Class ItemCertificateMgr
    Inherits System.Collections.DictionaryBase

    ''' <summary>
    ''' Holds the single shared instance; GetInstance sets it on its first successful call, and
    ''' nothing in this class sets it back to Nothing.
    ''' </summary>
    Private Shared mobjItemCertificateMgr As ItemCertificateMgr

    ''' <summary>
    ''' Only the first call creates and loads the instance, and every later call returns that same
    ''' instance and ignores its arguments. A caller that wants data for another job, CR or user
    ''' must call Refresh on the returned object.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strJobNumber As String, _
                                       ByVal strCRNumber As String, _
                                       ByVal strUserID As String, _
                                       ByVal intItemNumber As Integer) As ItemCertificateMgr
        If mobjItemCertificateMgr Is Nothing Then
            mobjItemCertificateMgr = New ItemCertificateMgr(strJobNumber, strCRNumber, strUserID, intItemNumber)
        End If
        Return mobjItemCertificateMgr
    End Function

    ''' <summary>
    ''' Protected, so outside code reaches an instance only through GetInstance. The load runs
    ''' inside the constructor, so a failing load throws out of GetInstance before the shared field
    ''' is assigned, and the next call tries again.
    ''' </summary>
    Protected Sub New(ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String, _
                      ByVal intItemNumber As Integer)
        Load(strJobNumber, strCRNumber, strUserID, intItemNumber)
    End Sub

    ''' <summary>
    ''' Adds under obj.Key; the inner hashtable throws ArgumentException when that key is already
    ''' present or is Nothing.
    ''' </summary>
    Public Sub Add(ByVal obj As ItemCertificate)
        Dictionary.Add(obj.Key, obj)
    End Sub

    ''' <summary>
    ''' Returns Nothing when no entry has this key, because the dictionary yields Nothing for a
    ''' missing key and CType passes Nothing through.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As ItemCertificate
        Return CType(Dictionary.Item(Key), ItemCertificate)
    End Function

    ''' <summary>
    ''' Removing a key that is not present leaves the dictionary unchanged and raises no error.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    ''' <summary>
    ''' Reads every certificate row returned for the job, CR and user, builds each ItemCertificate
    ''' with its descriptions, and adds it through Add. Rows already added stay in the dictionary if
    ''' a later row fails.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, _
                     ByVal strCRNumber As String, _
                     ByVal strUserID As String, _
                     ByVal intItemNumber As Integer)
        Try

            ' Get Records
            Dim objItemCertificateDC As IItemCertificate = New ItemCertificateDC
            ' The certificate query is given job, CR and user, and only table 0 of the returned
            ' DataSet is read.
            Dim objDataSet As DataSet = objItemCertificateDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
            objItemCertificateDC = Nothing

            ' The numeric columns below go through Convert with no null check, so a DBNull in any
            ' of them throws InvalidCastException and stops the load. String columns that hold
            ' DBNull become empty strings.
            For Each objRow As DataRow In objDataSet.Tables(0).Rows

                Dim strJobNumberRow As String = Convert.ToString(objRow.Item("Job_Number")).Trim
                Dim strCRNumberRow As String = Convert.ToString(objRow.Item("CR_Number")).Trim
                Dim strUserIDRow As String = Convert.ToString(objRow.Item("User_ID")).Trim
                ' Converting through Int32 drops formatting from the stored value, so a stored
                ' 007 becomes "7" in the key. A null item number converts to 0 and gives "0".
                Dim intSequenceNumberRow As String = (Convert.ToInt32(objRow.Item("Item_Number"))).ToString.Trim

                Dim objItemCertificate As ItemCertificate = New ItemCertificate(strJobNumberRow & _
                                                                                strCRNumberRow & _
                                                                                strUserIDRow & _
                                                                                intSequenceNumberRow)
                With objItemCertificate

                    ' Loading stays True through every property set and through the nested
                    ' description load, and is set False only at the end of this With block, so
                    ' new field assignments belong inside that span.
                    .Loading = True

                    ' The Key joins job, CR, user and item number with no separator. For
                    ' example, "J1", "C2", "U3" and 4 give "J1C2U34". Add stores the record
                    ' under this value.
                    .Key = strJobNumberRow & strCRNumberRow & strUserIDRow & intSequenceNumberRow
                    .JobNumber = Convert.ToString(objRow.Item("Job_Number")).Trim
                    .CRNumber = Convert.ToString(objRow.Item("CR_Number")).Trim
                    .UserID = Convert.ToString(objRow.Item("User_ID")).Trim
                    .ItemNumber = Convert.ToInt32(objRow.Item("Item_Number"))
                    .ItemCertificateQuantity = Convert.ToDouble(objRow.Item("Item_Certificate_Quantity"))
                    .ItemCertificateUOM = Convert.ToString(objRow.Item("Item_Certificate_UOM")).Trim
                    .ItemValue = Convert.ToDouble(objRow.Item("Item_Value"))
                    .CIFFOBAmount = Convert.ToDouble(objRow.Item("CIF_FOB_Amount"))
                    If IsDBNull(objRow.Item("Manufacturing_Cost_Date")) Then
                        ' A null date is stored as CalnoRixConstant.MinDate, so readers must
                        ' compare against that constant rather than test for null.
                        .ManufacturingCostDate = CalnoRixConstant.MinDate
                    Else
                        .ManufacturingCostDate = Convert.ToDateTime(objRow.Item("Manufacturing_Cost_Date"))
                    End If
                    .TextileCategoryCode = Convert.ToString(objRow.Item("Textile_Category_Code")).Trim
                    .TextileQuotaQuantity = Convert.ToDouble(objRow.Item("Textile_Quota_Quantity"))
                    .TextileQuotaUOM = Convert.ToString(objRow.Item("Textile_Quota_UOM")).Trim
                    .ItemInvoiceNumber = Convert.ToString(objRow.Item("Item_Invoice_Number")).Trim
                    If IsDBNull(objRow.Item("Item_Invoice_Date")) Then
                        .ItemInvoiceDate = CalnoRixConstant.MinDate
                    Else
                        .ItemInvoiceDate = Convert.ToDateTime(objRow.Item("Item_Invoice_Date"))
                    End If
                    .OriginCriterion1 = Convert.ToString(objRow.Item("Origin_Criterion_1")).Trim
                    .OriginCriterion2 = Convert.ToString(objRow.Item("Origin_Criterion_2")).Trim
                    .OriginCriterion3 = Convert.ToString(objRow.Item("Origin_Criterion_3")).Trim
                    .CertificateHSCode = Convert.ToString(objRow.Item("Certificate_HS_Code")).Trim
                    .ContentPercent = Convert.ToInt32(objRow.Item("Content_Percent"))
                    ' Null completion flags read as False; otherwise Convert.ToBoolean turns a
                    ' stored True, a non-zero number or the text "True" into True.
                    If IsDBNull(objRow.Item("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(objRow.Item("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(objRow.Item("Task_ID")).Trim
                    If IsDBNull(objRow.Item("Time_Stamp")) Then
                        .TimeStamp = CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(objRow.Item("Time_Stamp"))
                    End If

                    Dim objItemCertificateDescriptionDC As IItemDescription = New ItemCertificateDescriptionDC
                    ' The data layer is called once per certificate row, for the certificate's
                    ' descriptions (type "CDS") only, using the trimmed key parts of that row.
                    Dim objItemCertificateDescriptionDS As DataSet = objItemCertificateDescriptionDC.LoadRecords(strJobNumberRow, strCRNumberRow, strUserIDRow, intSequenceNumberRow, "CDS")
                    objItemCertificateDescriptionDC = Nothing

                    ' Each description row becomes an ItemCertificateDescription that is attached
                    ' to the certificate being built, in the order the data layer returns the
                    ' rows.
                    For Each objCurrRow As DataRow In objItemCertificateDescriptionDS.Tables(0).Rows

                        ' The constructor argument joins the trimmed job, CR and user with the
                        ' sequence number, the untrimmed item number text and the sequence number
                        ' text. For job J1, CR C2, user U3, item 4 and sequence 2 it is
                        ' "J1C2U3242".
                        Dim objItemDescription As New ItemCertificateDescription(Convert.ToString(objCurrRow.Item("Job_Number")).Trim & _
                                                                           Convert.ToString(objCurrRow.Item("CR_Number")).Trim & _
                                                                           Convert.ToString(objCurrRow.Item("User_ID")).Trim & _
                                                                           Convert.ToInt32(objCurrRow.Item("Sequence_Number")).ToString & _
                                                                           Convert.ToString(objCurrRow.Item("Item_Number")) & _
                                                                           Convert.ToString(objCurrRow.Item("Sequence_Number")).ToString)
                        With objItemDescription

                            .Loading = True

                            ' Key leaves out the item number: the same example gives "J1C2U32", so
                            ' within one certificate's descriptions only the sequence number sets
                            ' keys apart.
                            .Key = Convert.ToString(objCurrRow.Item("Job_Number")).Trim & _
                                   Convert.ToString(objCurrRow.Item("CR_Number")).Trim & _
                                   Convert.ToString(objCurrRow.Item("User_ID")).Trim & _
                                   Convert.ToInt32(objCurrRow.Item("Sequence_Number")).ToString
                            .JobNumber = Convert.ToString(objCurrRow.Item("Job_Number")).Trim
                            .CRNumber = Convert.ToString(objCurrRow.Item("CR_Number")).Trim
                            .UserID = Convert.ToString(objCurrRow.Item("User_ID")).Trim
                            .ItemNumber = Convert.ToInt32(objCurrRow.Item("Item_Number"))
                            .DescriptionType = Convert.ToString(objCurrRow.Item("Description_Type")).Trim
                            .SequenceNumber = Convert.ToInt32(objCurrRow.Item("Sequence_Number"))
                            .Description1 = Convert.ToString(objCurrRow.Item("Description_1")).Trim
                            .Description2 = Convert.ToString(objCurrRow.Item("Description_2")).Trim
                            .Description3 = Convert.ToString(objCurrRow.Item("Description_3")).Trim
                            .Description4 = Convert.ToString(objCurrRow.Item("Description_4")).Trim
                            .Description5 = Convert.ToString(objCurrRow.Item("Description_5")).Trim
                            If IsDBNull(objCurrRow.Item("Complete_Indicator")) Then
                                .CompleteIndicator = False
                            Else
                                .CompleteIndicator = Convert.ToBoolean(objCurrRow.Item("Complete_Indicator"))
                            End If
                            .TaskID = Convert.ToString(objCurrRow.Item("Task_ID")).Trim
                            If IsDBNull(objCurrRow.Item("Time_Stamp")) Then
                                .TimeStamp = CalnoRixConstant.MinDate
                            Else
                                .TimeStamp = Convert.ToDateTime(objCurrRow.Item("Time_Stamp"))
                            End If

                            .Loading = False

                        End With
                        ' Outside the inner With, the leading dot refers to the certificate again,
                        ' so the description goes into the certificate's ItemDescriptions.
                        .ItemDescriptions.Add(objItemDescription)
                    Next

                    .Loading = False

                End With
                ' Because this runs after the With block, the dictionary receives a certificate
                ' whose fields and descriptions are all set and whose Loading flag is already
                ' False. Two rows that give the same joined key make this call throw.
                Add(objItemCertificate)
            Next
            objDataSet = Nothing
        Catch excp As Exception
            ' The caught exception object is thrown again, so callers see the original exception
            ' type.
            Throw excp
        End Try
    End Sub

    ''' <summary>
    ''' Clears first, so if Load then throws, the dictionary keeps only the certificates added
    ''' before the failure. This is the way to point the shared instance at another job, CR or user.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String, _
                       ByVal intItemNumber As Integer)
        Dictionary.Clear()
        Load(strJobNumber, strCRNumber, strUserID, intItemNumber)
    End Sub

End Class

''' <summary>
''' Holds the same certificates as ItemCertificateMgr, in load order, for data binding. Adds and
''' clears go through BindingList, which raises ListChanged for bound controls, and lookups by
''' joined key go through FindCore or GetItem.
''' </summary>
Public Class ItemCertificateList
    Inherits BindingList(Of ItemCertificate)

    ''' <summary>
    ''' Passing False for blnLoad gives an empty list that can be filled later through Refresh.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, _
                   ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal intItemNumber As Integer, _
                   Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strJobNumber, strCRNumber, strUserID, intItemNumber)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same row mapping as ItemCertificateMgr.Load but appends each certificate to the
    ''' list instead of keying it in a dictionary. A list does not reject repeated keys, so two rows
    ''' with the same joined key both appear.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, _
                     ByVal strCRNumber As String, _
                     ByVal strUserID As String, _
                     ByVal intItemNumber As Integer)

        Try

            ' Get Records
            Dim objItemCertificateDC As IItemCertificate = New ItemCertificateDC
            Dim objDataSet As DataSet = objItemCertificateDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
            objItemCertificateDC = Nothing

            For Each objRow As DataRow In objDataSet.Tables(0).Rows

                Dim strJobNumberRow As String = Convert.ToString(objRow.Item("Job_Number")).Trim
                Dim strCRNumberRow As String = Convert.ToString(objRow.Item("CR_Number")).Trim
                Dim strUserIDRow As String = Convert.ToString(objRow.Item("User_ID")).Trim
                ' The item number is rendered through Int32 here, which is the format FindCore and
                ' GetItem use for ItemNumber when they rebuild the key. A key built during load
                ' therefore finds its own item.
                Dim intSequenceNumberRow As String = (Convert.ToInt32(objRow.Item("Item_Number"))).ToString.Trim

                Dim objItemCertificate As ItemCertificate = New ItemCertificate(strJobNumberRow & _
                                                                                strCRNumberRow & _
                                                                                strUserIDRow & _
                                                                                intSequenceNumberRow)
                With objItemCertificate

                    .Loading = True

                    .Key = strJobNumberRow & strCRNumberRow & strUserIDRow & intSequenceNumberRow
                    .JobNumber = Convert.ToString(objRow.Item("Job_Number")).Trim
                    .CRNumber = Convert.ToString(objRow.Item("CR_Number")).Trim
                    .UserID = Convert.ToString(objRow.Item("User_ID")).Trim
                    .ItemNumber = Convert.ToInt32(objRow.Item("Item_Number"))
                    .ItemCertificateQuantity = Convert.ToDouble(objRow.Item("Item_Certificate_Quantity"))
                    .ItemCertificateUOM = Convert.ToString(objRow.Item("Item_Certificate_UOM")).Trim
                    .ItemValue = Convert.ToDouble(objRow.Item("Item_Value"))
                    .CIFFOBAmount = Convert.ToDouble(objRow.Item("CIF_FOB_Amount"))
                    If IsDBNull(objRow.Item("Manufacturing_Cost_Date")) Then
                        .ManufacturingCostDate = CalnoRixConstant.MinDate
                    Else
                        .ManufacturingCostDate = Convert.ToDateTime(objRow.Item("Manufacturing_Cost_Date"))
                    End If
                    .TextileCategoryCode = Convert.ToString(objRow.Item("Textile_Category_Code")).Trim
                    .TextileQuotaQuantity = Convert.ToDouble(objRow.Item("Textile_Quota_Quantity"))
                    .TextileQuotaUOM = Convert.ToString(objRow.Item("Textile_Quota_UOM")).Trim
                    .ItemInvoiceNumber = Convert.ToString(objRow.Item("Item_Invoice_Number")).Trim
                    If IsDBNull(objRow.Item("Item_Invoice_Date")) Then
                        .ItemInvoiceDate = CalnoRixConstant.MinDate
                    Else
                        .ItemInvoiceDate = Convert.ToDateTime(objRow.Item("Item_Invoice_Date"))
                    End If
                    .OriginCriterion1 = Convert.ToString(objRow.Item("Origin_Criterion_1")).Trim
                    .OriginCriterion2 = Convert.ToString(objRow.Item("Origin_Criterion_2")).Trim
                    .OriginCriterion3 = Convert.ToString(objRow.Item("Origin_Criterion_3")).Trim
                    .CertificateHSCode = Convert.ToString(objRow.Item("Certificate_HS_Code")).Trim
                    .ContentPercent = Convert.ToInt32(objRow.Item("Content_Percent"))
                    If IsDBNull(objRow.Item("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(objRow.Item("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(objRow.Item("Task_ID")).Trim
                    If IsDBNull(objRow.Item("Time_Stamp")) Then
                        .TimeStamp = CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(objRow.Item("Time_Stamp"))
                    End If

                    ' Descriptions are fetched with one LoadRecords call per certificate row, so
                    ' three certificates mean four data-layer calls in all, counting the
                    ' certificate call.
                    Dim objItemCertificateDescriptionDC As IItemDescription = New ItemCertificateDescriptionDC
                    Dim objItemCertificateDescriptionDS As DataSet = objItemCertificateDescriptionDC.LoadRecords(strJobNumberRow, strCRNumberRow, strUserIDRow, intSequenceNumberRow, "CDS")
                    objItemCertificateDescriptionDC = Nothing

                    For Each objCurrRow As DataRow In objItemCertificateDescriptionDS.Tables(0).Rows

                        ' The constructor value and Key follow the manager's rules: for item 4 and
                        ' sequence 2 they are "J1C2U3242" and "J1C2U32".
                        Dim objItemDescription As New ItemCertificateDescription(Convert.ToString(objCurrRow.Item("Job_Number")).Trim & _
                                                                           Convert.ToString(objCurrRow.Item("CR_Number")).Trim & _
                                                                           Convert.ToString(objCurrRow.Item("User_ID")).Trim & _
                                                                           Convert.ToInt32(objCurrRow.Item("Sequence_Number")).ToString & _
                                                                           Convert.ToString(objCurrRow.Item("Item_Number")) & _
                                                                           Convert.ToString(objCurrRow.Item("Sequence_Number")).ToString)
                        With objItemDescription

                            .Loading = True

                            .Key = Convert.ToString(objCurrRow.Item("Job_Number")).Trim & _
                                   Convert.ToString(objCurrRow.Item("CR_Number")).Trim & _
                                   Convert.ToString(objCurrRow.Item("User_ID")).Trim & _
                                   Convert.ToInt32(objCurrRow.Item("Sequence_Number")).ToString
                            .JobNumber = Convert.ToString(objCurrRow.Item("Job_Number")).Trim
                            .CRNumber = Convert.ToString(objCurrRow.Item("CR_Number")).Trim
                            .UserID = Convert.ToString(objCurrRow.Item("User_ID")).Trim
                            .ItemNumber = Convert.ToInt32(objCurrRow.Item("Item_Number"))
                            .DescriptionType = Convert.ToString(objCurrRow.Item("Description_Type")).Trim
                            .SequenceNumber = Convert.ToInt32(objCurrRow.Item("Sequence_Number"))
                            .Description1 = Convert.ToString(objCurrRow.Item("Description_1")).Trim
                            .Description2 = Convert.ToString(objCurrRow.Item("Description_2")).Trim
                            .Description3 = Convert.ToString(objCurrRow.Item("Description_3")).Trim
                            .Description4 = Convert.ToString(objCurrRow.Item("Description_4")).Trim
                            .Description5 = Convert.ToString(objCurrRow.Item("Description_5")).Trim
                            If IsDBNull(objCurrRow.Item("Complete_Indicator")) Then
                                .CompleteIndicator = False
                            Else
                                .CompleteIndicator = Convert.ToBoolean(objCurrRow.Item("Complete_Indicator"))
                            End If
                            .TaskID = Convert.ToString(objCurrRow.Item("Task_ID")).Trim
                            If IsDBNull(objCurrRow.Item("Time_Stamp")) Then
                                .TimeStamp = CalnoRixConstant.MinDate
                            Else
                                .TimeStamp = Convert.ToDateTime(objCurrRow.Item("Time_Stamp"))
                            End If

                            .Loading = False

                        End With
                        .ItemDescriptions.Add(objItemDescription)
                    Next

                    .Loading = False

                End With
                ' Me.Add appends at the end and raises a ListChanged ItemAdded event, so bound
                ' controls update one row at a time during the load.
                Me.Add(objItemCertificate)
            Next
            objDataSet = Nothing
        Catch excp As Exception
            Throw excp
        End Try
    End Sub

    ''' <summary>
    ''' Me.Clear raises a ListChanged Reset before the reload; if Load then throws, the list keeps
    ''' only the certificates added before the error.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String, _
                       ByVal intItemNumber As Integer)
        Me.Clear()
        Load(strJobNumber, strCRNumber, strUserID, intItemNumber)
    End Sub


    ''' <summary>
    ''' Returning True lets IBindingList.Find reach FindCore; without it BindingList throws
    ''' NotSupportedException.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Scans linearly from index 0 and returns the index of the first item whose joined key
    ''' matches, or -1. The key must be a String: another type makes CType throw
    ''' InvalidCastException, and Nothing makes ToLower throw NullReferenceException.
    ''' </summary>
    Protected Overrides Function _
        FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer

        ' find item using prop and key variables
        ' get the item
        Try
            ' pos starts at 0, the default for Integer.
            Dim pos As Integer
            Dim intIndex As Integer = -1

            ' Count is read again on each pass, and the loop leaves at the first match, so a later
            ' item with the same joined key is never returned.
            While pos < Count
                With Items(pos)
                    ' The search key joins job number, CR number, user ID and ItemNumber,
                    ' compared case-insensitively, as Key does. With job "J1", CR "C2", user
                    ' "u3" and item 4, the key "j1c2U34" matches.
                    If String.Concat(.JobNumber.ToLower, .CRNumber.ToLower, .UserID.ToLower, .ItemNumber.ToString.ToLower) = CType(key, String).ToLower Then
                        intIndex = pos
                        Exit While
                    End If
                End With
                pos = pos + 1
            End While
            ' A result of -1 tells callers of BindingList.Find that no item matched.
            Return intIndex
        Catch excp As Exception
            Throw excp
        End Try
    End Function

    ''' <summary>
    ''' Returns a new ItemCertificate filled from the first matching item, not the list element
    ''' itself. When nothing matches, the new, unfilled ItemCertificate is returned, never Nothing,
    ''' so callers must check its fields to tell the two cases apart.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As ItemCertificate

        Dim objReturn As New ItemCertificate
        Dim tempItem As ItemCertificate

        Try
            For Each tempItem In Me
                ' Matching follows FindCore: the lowercased job, CR, user and item number, joined
                ' with no separator, are compared with the lowercased key, and the same String
                ' rules apply to key. Exit For stops at the first match.
                If String.Concat(tempItem.JobNumber.ToLower, tempItem.CRNumber.ToLower, tempItem.UserID.ToLower, tempItem.ItemNumber.ToString.ToLower) = CType(key, String).ToLower Then
                    objReturn.JobNumber = tempItem.JobNumber.Trim
                    objReturn.CRNumber = tempItem.CRNumber.Trim
                    objReturn.UserID = tempItem.UserID.Trim
                    objReturn.ItemNumber = tempItem.ItemNumber
                    objReturn.ItemCertificateQuantity = tempItem.ItemCertificateQuantity
                    objReturn.ItemCertificateUOM = tempItem.ItemCertificateUOM.Trim
                    objReturn.ItemValue = tempItem.ItemValue
                    objReturn.CIFFOBAmount = tempItem.CIFFOBAmount
                    objReturn.ManufacturingCostDate = tempItem.ManufacturingCostDate
                    objReturn.TextileCategoryCode = tempItem.TextileCategoryCode.Trim
                    objReturn.TextileQuotaQuantity = tempItem.TextileQuotaQuantity
                    objReturn.TextileQuotaUOM = tempItem.TextileQuotaUOM.Trim
                    objReturn.ItemInvoiceNumber = tempItem.ItemInvoiceNumber.Trim
                    objReturn.ItemInvoiceDate = tempItem.ItemInvoiceDate
                    objReturn.OriginCriterion1 = tempItem.OriginCriterion1.Trim
                    objReturn.OriginCriterion2 = tempItem.OriginCriterion2.Trim
                    objReturn.OriginCriterion3 = tempItem.OriginCriterion3.Trim
                    objReturn.CertificateHSCode = tempItem.CertificateHSCode.Trim
                    objReturn.ContentPercent = tempItem.ContentPercent
                    objReturn.CompleteIndicator = tempItem.CompleteIndicator
                    objReturn.TaskID = tempItem.TaskID.Trim
                    objReturn.TimeStamp = tempItem.TimeStamp
                    ' ItemDescriptions is assigned from the matched item rather than rebuilt, and
                    ' Key and Loading are not set on the returned object.
                    objReturn.ItemDescriptions = tempItem.ItemDescriptions
                    Exit For
                End If
            Next tempItem

            Return objReturn

        Catch excp As Exception
            Throw excp
        End Try
    End Function

End Class
