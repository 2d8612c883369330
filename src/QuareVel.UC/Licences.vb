' Loads licence rows for a job number, CR number and user ID into a plain generic list of Licence
' objects, and looks them up by a composite text key. Construction with blnLoad True, or a call to
' Refresh, runs Load, which turns each row of the first returned table into a Licence. Refresh
' empties the list beforehand. FindCore returns an index and GetItem returns a detached copy, and
' both match the same lower-cased joining of the job, CR, user and sequence values.
Option Explicit On
Option Strict On
Option Infer Off

Imports QuareVel.Shared.Interfaces
Imports System.ComponentModel

Public Class Licences
    Inherits List(Of Licence)

#Region " Constructors "
    ''' <summary>
    ''' Creates an empty list without any data access.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' With blnLoad False the data component is not called and the list starts empty.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If blnLoad Then
            Call Me.Load(strJobNumber, strCRNumber, strUserID)
        End If
    End Sub
#End Region

#Region " Loading Data "

    ''' <summary>
    ''' Builds the key from the trimmed job, CR and user text plus the sequence integer, with no
    ''' separator. For example, "J1", "CR2", "U3" and 4 give "J1CR2U34". The same text goes to the
    ''' constructor and to Key. Null text columns become empty strings, but a null Sequence_Number
    ''' or Time_Stamp makes the conversion throw, and rows added before that point remain.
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
                    ' Loading stays True only while the fields are set from the row.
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
                    ' A null Complete_Indicator is treated as False.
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
        ' Clear runs before Load so the list holds only the rows for the new arguments.
        Call Me.Clear()
        Call Me.Load(strJobNumber, strCRNumber, strUserID)
    End Sub

#End Region

#Region " Search Code "
    ''' <summary>
    ''' Always reports that the key search in FindCore is available.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' prop is not used. Each entry's job, CR, user and sequence values are joined and lower-cased,
    ''' then compared with the lower-cased key. The index of the first match is returned, or -1 when
    ''' the scan reaches Count with no match.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim intIndex As Integer = 0
        Try
            While intIndex < Me.Count
                If Me.Item(intIndex).JobNumber.ToLower + Me.Item(intIndex).CRNumber.ToLower + Me.Item(intIndex).UserID.ToLower + Me.Item(intIndex).SequenceNumber.ToString.ToLower = CStr(key).ToLower Then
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
    ''' Returns a fresh Licence filled from the first entry whose key matches, so changes to it
    ''' leave the list untouched. With no match, the caller receives a default Licence instead of
    ''' Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As Licence
        Dim objLicence As New Licence
        Try
            With Me
                For Each item As Licence In Me
                    ' List allows Nothing entries, and skipping them keeps the key comparison from
                    ' dereferencing a null item.
                    If Not item Is Nothing Then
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
                    End If
                Next
            End With
            Return objLicence
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
