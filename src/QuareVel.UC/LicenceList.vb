' Loads licence rows for a job number, CR number and user ID into a bindable list of Licence
' objects, and finds them by a composite text key. The constructor or Refresh runs Load, which
' reads the first table of the returned DataSet and builds one Licence per row. Refresh clears the
' list first, so it holds only the latest result. Find on the binding list reaches FindCore, and
' GetItem returns a detached copy of the matching entry.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.ComponentModel
Imports QuareVel.Shared.Interfaces

Public Class LicenceList
    Inherits BindingList(Of Licence)

#Region " Constructors "
    ''' <summary>
    ''' Passing blnLoad as False leaves the list empty, so a caller can fill it later with Refresh.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Call Me.Load(strJobNumber, strCRNumber, strUserID)
        End If
    End Sub
#End Region

#Region " Loading Data "

    ''' <summary>
    ''' Each row's key is the trimmed Job_Number, CR_Number and User_ID joined with no separator,
    ''' followed by Sequence_Number as an integer. For example, "J1 ", "CR2", "U3" and 4 give
    ''' "J1CR2U34". Only Tables(0) is read, and null text columns become empty strings. Rows added
    ''' before a conversion error stay in the list.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, _
                     ByVal strCRNumber As String, _
                     ByVal strUserID As String)
        Try
            Dim objLicense As Licence
            Dim ILine As ILicence = New QuareVel.DC.LicenceDC
            Dim dsLicences As DataSet = ILine.LoadRecords(strJobNumber, strCRNumber, strUserID)
            ILine = Nothing
            For Each dr As DataRow In dsLicences.Tables(0).Rows

                Dim licenseKey As String = Convert.ToString(dr.Item("Job_Number")).Trim + _
                    Convert.ToString(dr.Item("CR_Number")).Trim + _
                    Convert.ToString(dr.Item("User_ID")).Trim + _
                    Convert.ToInt32(dr.Item("Sequence_Number")).ToString

                objLicense = New QuareVel.UC.Licence(licenseKey)
                With objLicense
                    ' Loading is True only while the fields are assigned, and it is reset before
                    ' the object is added.
                    .Loading = True
                    .Key = Convert.ToString(dr.Item("Job_Number")).Trim + _
                    Convert.ToString(dr.Item("CR_Number")).Trim + _
                    Convert.ToString(dr.Item("User_ID")).Trim + _
                    Convert.ToInt32(dr.Item("Sequence_Number")).ToString
                    .JobNumber = Convert.ToString(dr.Item("Job_Number")).Trim
                    .CRNumber = Convert.ToString(dr.Item("CR_Number")).Trim
                    .UserID = Convert.ToString(dr.Item("User_ID")).Trim
                    .SequenceNumber = Convert.ToInt32(dr.Item("Sequence_Number"))
                    .IDNumber = Convert.ToString(dr.Item("ID_Number")).Trim
                    ' A null Complete_Indicator reads as False instead of reaching
                    ' Convert.ToBoolean.
                    If IsDBNull(dr.Item("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(dr.Item("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(dr.Item("Task_ID")).Trim
                    .TimeStamp = Convert.ToDateTime(dr.Item("Time_Stamp"))
                    .Loading = False
                End With
                Me.Add(objLicense)
            Next
            dsLicences = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String)
        ' Clearing first keeps rows from an earlier query out of the new result.
        Call Me.Clear()
        Call Me.Load(strJobNumber, strCRNumber, strUserID)
    End Sub

#End Region

#Region " Search Code "
    ''' <summary>
    ''' Returning True lets BindingList.Find call FindCore.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' prop is ignored. The search rebuilds each item's key and compares it to the key text without
    ''' regard to case. It returns the first matching index in list order, or -1. For example, key
    ''' "j1cr2u34" matches JobNumber "J1", CRNumber "CR2", UserID "U3" and SequenceNumber 4.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim intIndex As Integer = 0
        Try
            While intIndex < Me.Count
                If Me.Items(intIndex).JobNumber.ToLower + Me.Items(intIndex).CRNumber.ToLower + Me.Items(intIndex).UserID.ToLower + Me.Items(intIndex).SequenceNumber.ToString.ToLower = CStr(key).ToLower Then
                    Return intIndex
                End If
                intIndex += 1
            End While
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Uses the same case-insensitive key match as FindCore, but returns a new Licence with the
    ''' fields copied, so edits to the result do not change the list entry. When nothing matches,
    ''' the result is a default Licence, not Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As Licence
        Dim objLicence As New Licence
        Try
            For Each item As Licence In Me
                If item.JobNumber.ToLower + item.CRNumber.ToLower + item.UserID.ToLower + item.SequenceNumber.ToString.ToLower = CStr(key).ToLower Then
                    objLicence.JobNumber = item.JobNumber.Trim
                    objLicence.CRNumber = item.CRNumber.Trim
                    objLicence.UserID = item.UserID.Trim
                    objLicence.SequenceNumber = item.SequenceNumber
                    objLicence.IDNumber = item.IDNumber
                    objLicence.CompleteIndicator = item.CompleteIndicator
                    objLicence.TaskID = item.TaskID
                    objLicence.TimeStamp = item.TimeStamp
                    Exit For
                End If
            Next
            Return objLicence
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
