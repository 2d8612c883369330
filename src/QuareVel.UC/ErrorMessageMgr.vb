' Keeps one shared, keyed collection of ErrorMessage objects, filled from the ErrorMessageDC data
' layer's LoadProxy call. GetInstance creates the collection on first use, and its constructor
' runs Load. Load turns each row of the first returned table into an ErrorMessage keyed by its
' trimmed job number, CR number and user ID joined together. Because the instance is shared, only
' the arguments of the first GetInstance call decide what is loaded. Refresh is the way to reload
' it with other arguments, and it changes the contents for every holder of the instance.
Imports QuareVel.DC
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.State

''' <summary>
''' Entries live in the DictionaryBase hashtable, so each key appears once and enumeration order is
''' not the order rows were loaded in.
''' </summary>
Public Class ErrorMessageMgr
    Inherits DictionaryBase


#Region " Member Variables "

    ''' <summary>
    ''' Holds the instance handed out by both GetInstance overloads; nothing in this class sets it
    ''' back to Nothing once it is created.
    ''' </summary>
    Private Shared mobjErrorMessageMgr As ErrorMessageMgr
#End Region

#Region " Constructors / Destructors "

    ''' <summary>
    ''' Singleton declaration
    ''' </summary>
    Public Shared Function GetInstance(
                                        ByVal strCRNumber As String,
                                        ByVal strUserID As String
                                        ) As ErrorMessageMgr

        ' Arguments are used only when no instance exists yet; later calls, with any arguments,
        ' get the collection loaded by the first call. For example, GetInstance("C1","U1")
        ' followed by GetInstance("C2","U2") both return the C1/U1 data.
        If mobjErrorMessageMgr Is Nothing Then
            ' If our variable is empty,
            ' create a new Business object
            ' and assign it to our local copy
            mobjErrorMessageMgr = New ErrorMessageMgr(strCRNumber, strUserID)

        End If

        ' Since we already have local reference to
        ' the shared object, just return it.
        Return mobjErrorMessageMgr

    End Function

    ''' <summary>
    ''' Same as the two-argument overload, but the data layer is also given a message type; an
    ''' instance that already exists is returned untouched, even one that was loaded without a type
    ''' filter.
    ''' </summary>
    Public Shared Function GetInstance(
                                        ByVal strCRNumber As String,
                                        ByVal strUserID As String,
                                        ByVal strMessageType As String
                                        ) As ErrorMessageMgr
        If mobjErrorMessageMgr Is Nothing Then
            ' If our variable is empty,
            ' create a new Business object
            ' and assign it to our local copy
            mobjErrorMessageMgr = New ErrorMessageMgr(strCRNumber, strUserID, strMessageType)

        End If

        ' Since we already have local reference to
        ' the shared object, just return it.
        Return mobjErrorMessageMgr

    End Function

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Protected Sub New(
                        ByVal strCRNumber As String,
                        ByVal strUserID As String
                     )
        ' The constructor is protected, so outside code goes through GetInstance; because loading
        ' runs here, a failed load leaves mobjErrorMessageMgr unset and the next GetInstance call
        ' tries again.
        Load(strCRNumber, strUserID)
    End Sub

    Protected Sub New(
                       ByVal strCRNumber As String,
                       ByVal strUserID As String,
                       ByVal strMessageType As String
                     )
        Load(strCRNumber, strUserID, strMessageType)
    End Sub
#End Region

#Region " Public Methods"

    Public Sub Add(ByVal obj As ErrorMessage)
        ' Dictionary.Add throws ArgumentException when the key is already present, so a second row
        ' producing the same joined key stops the load at that row.
        Dictionary.Add(obj.Key, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As ErrorMessage
        ' A key that is not in the collection yields Nothing rather than an error, because the
        ' underlying hashtable returns Nothing for unknown keys.
        Return CType(Dictionary.Item(Key), ErrorMessage)
    End Function

    Public Sub Remove(ByVal Key As Object)
        ' Removing a key that is not present does nothing.
        Dictionary.Remove(Key)
    End Sub

#End Region

#Region " Private Methods "

    Private Sub Load(
                      ByVal strCRNumber As String,
                      ByVal strUserID As String
                    )

        Dim dtrRow As DataRow = Nothing
        Dim dstDataSet As DataSet
        Dim idcMessageError As IErrorMessage
        Dim objErrorMessage As ErrorMessage

        Try

            idcMessageError = New ErrorMessageDC
            ' Only the first table of the returned DataSet is read; a DataSet with no tables makes
            ' Tables(0) throw.
            dstDataSet = idcMessageError.LoadProxy(strCRNumber, strUserID)

            idcMessageError = Nothing

            For Each dtrRow In dstDataSet.Tables(0).Rows

                ' Convert.ToString turns a DBNull column into an empty string, so null columns
                ' become empty values before Trim instead of errors.
                objErrorMessage = New ErrorMessage(Convert.ToString(dtrRow("Job_Number")).Trim,
                                                      Convert.ToString(dtrRow("CR_Number")).Trim,
                                                      Convert.ToString(dtrRow("User_ID")).Trim
                                                      )

                With objErrorMessage
                    .Loading = True
                    ' The key is the three trimmed values joined with no separator: job "J1", CR
                    ' "C2" and user "U3" give "J1C2U3". Message type is left out, so rows that
                    ' differ only in message type produce the same key.
                    .Key = Convert.ToString(dtrRow("Job_Number")).Trim + Convert.ToString(dtrRow("CR_Number")).Trim + Convert.ToString(dtrRow("User_ID")).Trim
                    ' The row is a header row, so it fills the header's keys.
                    .Header.JobNumber = Convert.ToString(dtrRow("Job_Number")).Trim
                    .Header.CRNumber = Convert.ToString(dtrRow("CR_Number")).Trim
                    .Header.UserID = Convert.ToString(dtrRow("User_ID")).Trim
                    .Header.MessageType = Convert.ToString(dtrRow("Message_Type")).Trim
                    .Loading = False
                End With

                Add(objErrorMessage)

            Next

        Catch exError As Exception
            ' Rows added before the failure stay in the collection, and the exception goes on to
            ' the caller.
            Throw exError

        End Try

    End Sub

    Private Sub Load(
                      ByVal strCRNumber As String,
                      ByVal strUserID As String,
                      ByVal strMessageType As String
                    )

        Dim dtrRow As DataRow = Nothing
        Dim dstDataSet As DataSet
        Dim idcMessageError As IErrorMessage
        Dim objErrorMessage As ErrorMessage

        Try

            idcMessageError = New ErrorMessageDC
            dstDataSet = idcMessageError.LoadProxy(strCRNumber, strUserID, strMessageType)

            idcMessageError = Nothing

            For Each dtrRow In dstDataSet.Tables(0).Rows

                ' Unlike the two-argument Load, this passes the message type to the constructor as
                ' well; the key still leaves it out.
                objErrorMessage = New ErrorMessage(Convert.ToString(dtrRow("Job_Number")).Trim,
                                                      Convert.ToString(dtrRow("CR_Number")).Trim,
                                                      Convert.ToString(dtrRow("User_ID")).Trim,
                                                      Convert.ToString(dtrRow("Message_Type")).Trim
                                                      )

                With objErrorMessage
                    .Loading = True
                    .Key = Convert.ToString(dtrRow("Job_Number")).Trim + Convert.ToString(dtrRow("CR_Number")).Trim + Convert.ToString(dtrRow("User_ID")).Trim
                    .Header.JobNumber = Convert.ToString(dtrRow("Job_Number")).Trim
                    .Header.CRNumber = Convert.ToString(dtrRow("CR_Number")).Trim
                    .Header.UserID = Convert.ToString(dtrRow("User_ID")).Trim
                    .Header.MessageType = Convert.ToString(dtrRow("Message_Type")).Trim
                    .Loading = False
                End With

                Add(objErrorMessage)

            Next

        Catch exError As Exception
            Throw exError

        End Try

    End Sub


#End Region

#Region " Public Methods "

    Public Sub Refresh(
                        ByVal strCRNumber As String,
                        ByVal strUserID As String
                       )

        ' Clearing first keeps reloaded keys from clashing with old ones at Add; if the reload
        ' then fails, the shared collection is left empty or partly filled.
        Dictionary.Clear()
        Load(strCRNumber, strUserID)

    End Sub

    Public Sub Refresh(
                        ByVal strCRNumber As String,
                        ByVal strUserID As String,
                        ByVal strMessageType As String
                       )

        ' Switches the shared collection to the type-filtered query, whichever overload first
        ' created it.
        Dictionary.Clear()
        Load(strCRNumber, strUserID, strMessageType)

    End Sub

#End Region

End Class
