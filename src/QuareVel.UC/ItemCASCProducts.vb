' Loads every CASC product row for one job, CR number, user and item from a data component into a
' list of ItemCASCProduct objects. Each product gets the additional codes collection built for it.
' Items are addressed by a key that joins the trimmed job number, CR number and user ID with the
' item and sequence numbers. FindCore and GetItem match against that same joined string without
' regard to case, and the remaining functions scan the loaded list to answer selection rules about
' the products.
Option Strict On
Option Explicit On
Option Compare Binary

Imports System.ComponentModel
Imports QuareVel.Shared.Interfaces


Public Class ItemCASCProducts
Inherits List(Of ItemCASCProduct)

    Public Sub New()

    End Sub

    ''' <summary>
    ''' With blnLoad False the list starts empty and can be filled later through Refresh or Add.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
                                        ByVal intItemNumber As Integer, Optional ByVal blnLoad As Boolean = True)

        If (blnLoad = True) Then Load(strJobNumber, strCRNumber, strUserID, intItemNumber)
    End Sub

    ''' <summary>
    ''' Reads only table 0 of the returned DataSet, and an empty table adds nothing. For example,
    ''' Job_Number "J1 ", CR_Number "C2", User_ID "U", Item_Number 3 and Sequence_Number 4 give the
    ''' key "J1C2U34", which is passed to the constructor and also assigned to Key. A DBNull in a
    ''' numeric column makes Convert throw, which ends the load with the earlier rows already added.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
                                                                          ByVal intItemNumber As Integer)

        Dim Row As DataRow
        Dim obj As ItemCASCProduct
        Dim AdditionalCodes As ItemCASCProductAdditionals
        Try


            Dim dc As IItemCASCProduct
            Dim ds As DataSet

            dc = New QuareVel.DC.ItemCASCProductDC
            ds = dc.LoadRecords(strJobNumber, strCRNumber, strUserID, intItemNumber)
            dc = Nothing

            For Each Row In ds.Tables(0).Rows

                obj = New itemCASCProduct(Convert.ToString(Row.Item("Job_Number")).Trim _
                                + Convert.ToString(Row.Item("CR_Number")).Trim _
                                 + Convert.ToString(Row.Item("User_ID")).Trim _
                               + Convert.ToInt32(Row.Item("Item_Number")).ToString _
                                 + Convert.ToInt32(Row.Item("Sequence_Number")).ToString)


                With obj
                    ' Loading is raised so the item's setters skip validation while fields are
                    ' assigned, and it is lowered only once every field and the additional codes
                    ' are in place.
                    .Loading = True
                    .Key = Convert.ToString(Row.Item("Job_Number")).Trim _
                                + Convert.ToString(Row.Item("CR_Number")).Trim _
                                 + Convert.ToString(Row.Item("User_ID")).Trim _
                               + Convert.ToInt32(Row.Item("Item_Number")).ToString _
                                 + Convert.ToInt32(Row.Item("Sequence_Number")).ToString

                    ' Convert.ToString turns DBNull into an empty string, so null text columns
                    ' load as empty instead of failing.
                    .JobNumber = Convert.ToString(Row.Item("Job_Number")).Trim
                    .CRNumber = Convert.ToString(Row.Item("CR_Number")).Trim
                    .UserID = Convert.ToString(Row.Item("User_ID")).Trim
                    .ItemNumber = Convert.ToInt32(Row.Item("Item_Number"))
                    .SequenceNumber = Convert.ToInt32(Row.Item("Sequence_Number"))
                    .CASCProductCode = Convert.ToString(Row.Item("CASC_Product_Code")).Trim
                    .CASCProductQuantity = Convert.ToDouble(Row.Item("CASC_Product_Quantity"))
                    ' The unit of measure is the one text field here that is not trimmed.
                    .CASCProductUOM = Convert.ToString(Row.Item("CASC_Product_UOM"))
                    If (IsDBNull(Row.Item("Complete_Indicator"))) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(Row.Item("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(Row.Item("Task_ID")).Trim
                    If (IsDBNull(Row.Item("Time_Stamp"))) Then
                        ' A null time stamp becomes the shared MinDate constant rather than the
                        ' Date default.
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(Row.Item("Time_Stamp"))
                    End If

                    ' Additional CASC Products
                    AdditionalCodes = New ItemCASCProductAdditionals(Convert.ToString(Row.Item("Job_Number")).Trim, _
                        Convert.ToString(Row.Item("CR_Number")).Trim, Convert.ToString(Row.Item("User_ID")).Trim, _
                        Convert.ToInt32(Row.Item("Item_Number")), Convert.ToInt32(Row.Item("Sequence_Number")), _
                        Convert.ToString(Row.Item("CASC_Product_Code")).Trim, True)

                    .ItemCASCProductAdditionals = AdditionalCodes

                    .Loading = False

                End With

                Me.Add(obj)

            Next

            ds = Nothing

        Catch ex As Exception

            Throw ex

        End Try
    End Sub
    ''' <summary>
    ''' Clears first, so if Load throws the list holds only the rows added before the failure.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
                                                                          ByVal intItemNumber As Integer)

        Me.Clear()
        Load(strJobNumber, strCRNumber, strUserID, intItemNumber)

    End Sub

#Region " Find functionality "

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' prop is ignored. Each item's fields are joined untrimmed in the same order as the key built
    ''' by Load, compared in lower case, and the first matching index is returned, or -1 if none
    ''' matches. A Nothing key makes ToLower throw a NullReferenceException.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer

        Dim Index As Integer
        Try

            For Index = 0 To Me.Count - 1

                If (Me.Item(Index).JobNumber.ToLower + Me.Item(Index).CRNumber.ToLower _
                                 + Me.Item(Index).UserID.ToLower _
                               + Me.Item(Index).ItemNumber.ToString.ToLower _
                                 + Me.Item(Index).SequenceNumber.ToString.ToLower = CType(key, String).ToLower) Then

                    Return Index
                End If
            Next

            Return -1

        Catch ex As Exception

            Throw ex
        End Try
    End Function
#End Region


    ''' <summary>
    ''' Returns a new ItemCASCProduct filled from the first match, not the list element itself, so
    ''' changes to the result do not reach the list. Key and the additional codes are not copied.
    ''' With no match the blank new object is returned, never Nothing, and Nothing entries in the
    ''' list are skipped.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As ItemCASCProduct

        Dim obj As ItemCASCProduct
        Dim objReturn As New ItemCASCProduct
        Try

            For Each obj In Me

                Select Case (obj Is Nothing)

                    Case False

                        If (obj.JobNumber.ToLower + obj.CRNumber.ToLower _
                                 + obj.UserID.ToLower _
                               + obj.ItemNumber.ToString.ToLower _
                                 + obj.SequenceNumber.ToString.ToLower = CType(key, String).ToLower) Then

                            With objReturn

                                .JobNumber = obj.JobNumber.Trim
                                .CRNumber = obj.CRNumber.Trim
                                .UserID = obj.UserID.Trim
                                .ItemNumber = obj.ItemNumber
                                .SequenceNumber = obj.SequenceNumber
                                .CASCProductCode = obj.CASCProductCode
                                .CASCProductQuantity = obj.CASCProductQuantity
                                .CASCProductUOM = obj.CASCProductUOM
                                .CompleteIndicator = obj.CompleteIndicator
                                .TaskID = obj.TaskID
                                .TimeStamp = obj.TimeStamp
                            End With
                            Exit For
                        End If

                End Select

            Next

            GetItem = objReturn
        Catch ex As Exception

            Throw ex
        End Try
    End Function
    ' If sea store selected, no other CASC products can be selected
    Function IsSeaStore() As Boolean
        Dim item As ItemCASCProduct
        Dim returned_value As Boolean = False

        Try

            For Each item In Me
                Select Case item Is Nothing
                    Case False
                        ' The match is exact and case-sensitive under Option Compare Binary, with
                        ' no trimming; the loop stops at the first hit, and an empty list or no
                        ' hit returns False.
                        If item.CASCProductCode = "SeaStore" Then
                            returned_value = True
                            Exit For
                        Else
                            returned_value = False
                        End If
                End Select
            Next
            Return returned_value
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ' One or more CASC products must be selected
    Function RequiredMandatory() As Boolean
        Dim item As ItemCASCProduct
        Dim anyAdded As Boolean
        ' Only items with SequenceNumber 1 affect the result. It is True as soon as one of them
        ' has a blank or whitespace-only product code, and False when every such item has a code
        ' or when there is none. A Nothing entry throws on the SequenceNumber read.
        Const SEQUENCE_NUMBER As Integer = 1

        Try
            For Each item In Me
                If item.SequenceNumber <> 0 Then
                    If item.SequenceNumber = SEQUENCE_NUMBER Then
                        If Len(Trim(item.CASCProductCode)) <> 0 Then
                            anyAdded = False
                        Else
                            anyAdded = True
                            Exit For
                        End If
                    End If
                End If
            Next
            Return anyAdded

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
