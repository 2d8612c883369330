Imports CalnoRix.Utilities
Imports MySql.Data.MySqlClient
Imports Business.Rules.Base.Validate
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Attributes
Imports System.Windows.Forms

Imports System.Data.SqlClient
Imports System.Data.SQLite

''' <summary>
''' Data access for prohibition order type codes. Every public method reads the configured database
''' type and runs the same statement on MySQL, SQL Server Express or SQLite. Each call opens and
''' closes its own connection. Because it derives from MarshalByRefObject, remote callers work on
''' this instance by reference rather than on a copy.
''' </summary>
Public Class ProhibitionOrderTypeDC
    Inherits MarshalByRefObject
    Implements TradEConnectShared.Interfaces.IProhibitionOrderType

    Private mstrErrorMessage As String = ""
    Private mobjBusErr As Business.Rules.Base.Errors.BusinessErrors
    Private mobjVal As Business.Rules.Base.Validate.Validation

    ''' <summary>
    ''' The validation attributes on these public fields are what GetBusinessRules checks. The code
    ''' must be present, non-empty and at most 3 characters.
    ''' </summary>
    <DisplayNameAttribute("PO Type Code"), _
        NotNullAttribute(), _
        NotEmptyAttribute(), _
        MaxLengthAttribute(3)> _
    Public POTypeCode As String

    ''' <summary>
    ''' The description must be present, non-empty and at most 35 characters.
    ''' </summary>
    <DisplayNameAttribute("PO Type Description"), _
        NotNullAttribute(), _
        NotEmptyAttribute(), _
        MaxLengthAttribute(35)> _
    Public POTypeDescription As String

    <DisplayNameAttribute("Time Stamp")> _
    Public TimeStamp As Date

    ''' <summary>
    ''' Validates the values currently held in the public fields, not a structure. Save and Update
    ''' copy the incoming structure into these fields, so a call made before Save or Update checks
    ''' whatever values were set earlier.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements TradEConnectShared.Interfaces.IProhibitionOrderType.GetBusinessRules

        '--- run the validation method ---
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)

    End Function

    ''' <summary>
    ''' Deletes the row whose PO_Type_Code equals strPOTypeCode. The affected row count is not
    ''' checked, so deleting a code that does not exist completes silently.
    ''' </summary>
    Public Sub Delete(ByVal strPOTypeCode As String) Implements TradEConnectShared.Interfaces.IProhibitionOrderType.Delete

        Dim strDBType As String = getDatabaseType()

        Select Case strDBType

            Case "MySQL"

                Dim connString As String = getConnString(strDBType)
                Dim objConn As New MySqlConnection(connString)
                Dim mscSelect As New MySqlCommand

                Try

                    objConn.Open()

                    With mscSelect
                        .Connection = objConn
                        ' MySQL uses the ?name parameter prefix, while the SQL Server and SQLite
                        ' branches use @name. Keep the prefix in the command text and in the
                        ' parameter name in step when editing a branch.
                        .CommandText = "DELETE FROM TTEC_PROHIBITION_ORDER_TYPE_CODE " & _
                                            "WHERE (PO_Type_Code = ?PO_Type_Code)"
                        .Parameters.Add("?PO_Type_Code", strPOTypeCode)
                        .ExecuteNonQuery()
                    End With

                    mscSelect = Nothing

                    objConn.Close()

                Catch myException As MySqlException

                    '--- General SQL exception ---
                    Throw myException

                Catch myException As Exception

                    '--- General exception ---
                    Throw myException

                Finally

                    objConn.Close()

                End Try

            Case "SQLEXPRESS"

                Dim connString As String = getConnString(strDBType)
                Dim objConn As New SqlConnection(connString)
                Dim mscSelect As New SqlCommand

                Try

                    objConn.Open()

                    With mscSelect
                        .Connection = objConn
                        ' SQL Server and SQLite commands get a 120 second timeout. The MySQL
                        ' branches do not set one and keep the provider default.
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_PROHIBITION_ORDER_TYPE_CODE " & _
                                            "WHERE (PO_Type_Code = @PO_Type_Code)"
                        .Parameters.AddWithValue("@PO_Type_Code", strPOTypeCode)
                        .ExecuteNonQuery()
                    End With

                    mscSelect = Nothing

                    objConn.Close()

                Catch myException As SqlException

                    '--- General SQL exception ---
                    mstrErrorMessage = ""
                    ' SQL Server errors are shown and logged here, then passed on to the caller.
                    mstrErrorMessage = getXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("Prohibition Order Type Code - Database SQL General Error.  Error has been logged.", "Delete Prohibition Order Type Code")
                    Else
                        MessageBox.Show("Prohibition Order Type Code - " & mstrErrorMessage, "Delete Prohibition Order Type Code")
                    End If
                    '--- Log exception using Error Handling Component --- 
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then logNoPrompt(myException)
                    ' Every caught SQL Server error is written through ErrorDatabase.LogException.
                    ' logNoPrompt runs in addition only when the Windows user is a local
                    ' administrator.
                    ErrorDatabase.LogException(myException)
                    Throw

                Catch myException As Exception

                    '--- General exception ---
                    Throw myException

                Finally

                    objConn.Close()

                End Try

            Case "SQLite"

                Dim connString As String = getConnString(strDBType)
                Dim objConn As New SQLiteConnection(connString)
                Dim mscSelect As New SQLiteCommand

                Try

                    objConn.Open()

                    With mscSelect
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_PROHIBITION_ORDER_TYPE_CODE " & _
                                            "WHERE (PO_Type_Code = @PO_Type_Code)"
                        .Parameters.AddWithValue("@PO_Type_Code", strPOTypeCode)
                        .ExecuteNonQuery()
                    End With

                    mscSelect = Nothing

                    objConn.Close()

                Catch myException As SQLiteException

                    '--- General SQLite exception ---
                    MessageBox.Show("Prohibition Order Type Code - " & myException.Message, "Delete Prohibition Order Type Code")
                    '--- Log exception using Error Handling Component --- 
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then logNoPrompt(myException)
                    ErrorDatabase.LogException(myException)
                    Throw

                Catch myException As Exception

                    '--- General exception ---
                    Throw myException

                Finally

                    objConn.Close()

                End Try

            ' An unrecognised database type runs no command and only shows a message. Delete, Save
            ' and Update then return as if they had succeeded.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select


    End Sub
    ''' <summary>
    ''' Returns every row of the table as the first table of a new DataSet, with all columns as
    ''' stored and without trimming.
    ''' </summary>
    Public Function LoadProxy() As DataSet Implements TradEConnectShared.Interfaces.IProhibitionOrderType.LoadProxy

        '--- Early binding ---        

        Dim strDBType As String = getDatabaseType()
        Dim ds As New DataSet

        Select Case strDBType

            Case "MySQL"

                Dim connString As String = getConnString(strDBType)
                Dim objConn As New MySqlConnection(connString)
                Dim msc As New MySqlCommand
                Dim da As New MySqlDataAdapter(msc)

                Try

                    objConn.Open()

                    With msc
                        .Connection = objConn
                        .CommandText = "SELECT * FROM TTEC_PROHIBITION_ORDER_TYPE_CODE"
                    End With

                    ' The adapter opens nothing itself here, because the connection is already
                    ' open. Fill adds one table to ds, and it has no rows when the table is empty.
                    da.Fill(ds)
                    msc = Nothing

                    objConn.Close()

                Catch myException As MySqlException

                    '--- General SQL exception ---
                    Throw myException

                Catch myException As Exception

                    '--- General exception ---
                    Throw myException

                Finally

                    objConn.Close()

                End Try

            Case "SQLEXPRESS"

                Dim connString As String = getConnString(strDBType)
                Dim objConn As New SqlConnection(connString)
                Dim msc As New SqlCommand
                Dim da As New SqlDataAdapter(msc)

                Try

                    objConn.Open()

                    With msc
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks. The list can therefore
                        ' include rows from transactions that are not yet committed, but it is not
                        ' blocked by writers.
                        .CommandText = "SELECT * FROM TTEC_PROHIBITION_ORDER_TYPE_CODE WITH(NOLOCK)"
                    End With

                    da.Fill(ds)
                    msc = Nothing

                    objConn.Close()

                Catch myException As SqlException

                    '--- General SQL exception ---
                    mstrErrorMessage = ""
                    mstrErrorMessage = getXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    ' On a SQL Server error the message box is shown and ds is still returned. It
                    ' may be empty or partly filled, so the caller has to treat an empty DataSet
                    ' as a possible failure as well as an empty table.
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("Prohibition Order Type Code - Database SQL General Error.  Error has been logged.", "Load Prohibition Order Type Code")
                    Else
                        MessageBox.Show("Prohibition Order Type Code - " & mstrErrorMessage, "Load Prohibition Order Type")
                    End If
                    '--- Log exception using Error Handling Component --- 
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then logNoPrompt(myException)
                    ErrorDatabase.LogException(myException)

                Catch myException As Exception

                    '--- General exception ---
                    Throw myException

                Finally

                    objConn.Close()

                End Try

            Case "SQLite"

                Dim connString As String = getConnString(strDBType)
                Dim objConn As New SQLiteConnection(connString)
                Dim msc As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(msc)

                Try

                    objConn.Open()

                    With msc
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_PROHIBITION_ORDER_TYPE_CODE"
                    End With

                    da.Fill(ds)
                    msc = Nothing

                    objConn.Close()

                Catch myException As SQLiteException

                    '--- General SQLite exception ---
                    MessageBox.Show("Prohibition Order Type Code - " & myException.Message, "Load Prohibition Order Type")
                    '--- Log exception using Error Handling Component --- 
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then logNoPrompt(myException)
                    ErrorDatabase.LogException(myException)

                Catch myException As Exception

                    '--- General exception ---
                    Throw myException

                Finally

                    objConn.Close()

                End Try

            ' With an unrecognised database type, the empty DataSet created above is returned.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        Return ds

    End Function

    ''' <summary>
    ''' Loads one record by code into a structure. Only the first returned row is used, so a code
    ''' matching several rows yields just one of them.
    ''' </summary>
    Public Function LoadRecord(ByVal strPOTypeCode As String) As TradEConnectShared.Structures.structProhibitionOrderType Implements TradEConnectShared.Interfaces.IProhibitionOrderType.LoadRecord

        '--- Early binding ---

        Dim strDBType As String = getDatabaseType()
        Dim ds As New DataSet

        Dim retStruct As New TradEConnectShared.Structures.structProhibitionOrderType

        Select Case strDBType

            Case "MySQL"

                Dim connString As String = getConnString(strDBType)
                Dim objConn As New MySqlConnection(connString)
                Dim msc As New MySqlCommand
                Dim da As New MySqlDataAdapter(msc)

                Try

                    objConn.Open()

                    With msc
                        .Connection = objConn
                        .CommandText = "SELECT * FROM TTEC_PROHIBITION_ORDER_TYPE_CODE " & _
                                            "WHERE (PO_Type_Code = ?PO_Type_Code)"
                        .Parameters.Add("?PO_Type_Code", strPOTypeCode)
                    End With

                    da.Fill(ds)
                    msc = Nothing

                    objConn.Close()

                Catch myException As MySqlException

                    '--- General SQL exception ---
                    Throw myException

                Catch myException As Exception

                    '--- General exception ---
                    Throw myException

                Finally

                    objConn.Close()

                End Try

            Case "SQLEXPRESS"

                Dim connString As String = getConnString(strDBType)
                Dim objConn As New SqlConnection(connString)
                Dim msc As New SqlCommand
                Dim da As New SqlDataAdapter(msc)

                Try

                    objConn.Open()

                    With msc
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Same NOLOCK read as the list. A record in the middle of an insert or
                        ' update by another session can be returned before it commits.
                        .CommandText = "SELECT * FROM TTEC_PROHIBITION_ORDER_TYPE_CODE WITH(NOLOCK) " & _
                                            "WHERE (PO_Type_Code = @PO_Type_Code)"
                        .Parameters.AddWithValue("@PO_Type_Code", strPOTypeCode)
                    End With

                    da.Fill(ds)
                    msc = Nothing

                    objConn.Close()

                Catch myException As SqlException

                    '--- General SQL exception ---
                    mstrErrorMessage = ""
                    mstrErrorMessage = getXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("Prohibition Order Type Code - Database SQL General Error.  Error has been logged.", "Load Prohibition Order Type Code")
                    Else
                        MessageBox.Show("Prohibition Order Type Code - " & mstrErrorMessage, "Load Prohibition Order Type Code")
                    End If
                    '--- Log exception using Error Handling Component --- 
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then logNoPrompt(myException)
                    ErrorDatabase.LogException(myException)

                Catch myException As Exception

                    '--- General exception ---
                    Throw myException

                Finally

                    objConn.Close()

                End Try

            Case "SQLite"

                Dim connString As String = getConnString(strDBType)
                Dim objConn As New SQLiteConnection(connString)
                Dim msc As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(msc)

                Try

                    objConn.Open()

                    With msc
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_PROHIBITION_ORDER_TYPE_CODE " & _
                                            "WHERE (PO_Type_Code = @PO_Type_Code)"
                        .Parameters.AddWithValue("@PO_Type_Code", strPOTypeCode)
                    End With

                    da.Fill(ds)
                    msc = Nothing

                    objConn.Close()

                Catch myException As SQLiteException

                    '--- General SQLite exception ---
                    MessageBox.Show("Prohibition Order Type Code - " & myException.Message, "Load Prohibition Order Type Code")
                    '--- Log exception using Error Handling Component --- 
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then logNoPrompt(myException)
                    ErrorDatabase.LogException(myException)

                Catch myException As Exception

                    '--- General exception ---
                    Throw myException

                Finally

                    objConn.Close()

                End Try

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        ' When the code matches no row, or the load failed in a branch that does not rethrow,
        ' retStruct comes back as a default structure with empty fields. It is never Nothing, so
        ' callers must check POTypeCode to tell whether a record was found.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then

            Dim dr As DataRow = ds.Tables(0).Rows(0)

            With retStruct
                ' Code and description are trimmed, so padding stored by the database does not
                ' reach the caller. A code read here can therefore be shorter than the stored
                ' value, but it still matches the same row when passed back.
                .POTypeCode = Convert.ToString(dr("PO_Type_Code")).Trim()
                .POTypeDescription = Convert.ToString(dr("PO_Type_Description")).Trim()

                ' A null Time_Stamp becomes CalnoRixConstant.MinDate() so that the structure always
                ' holds a Date. Callers comparing time stamps must treat that value as "no time
                ' stamp".
                If (IsDBNull(dr("Time_Stamp"))) Then
                    .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TimeStamp = Convert.ToDateTime(dr("Time_Stamp"))
                End If

            End With

            dr = Nothing

        End If

        ds = Nothing

        Return retStruct

    End Function

    ''' <summary>
    ''' Save always inserts and never updates. The caller gets the code back through strPOTypeCode,
    ''' taken from the struct before any database work. A duplicate or over-long code is handled
    ''' only by whatever the table enforces. Neither Save nor Update calls GetBusinessRules, so any
    ''' validation has to happen before the call.
    ''' </summary>
    Public Sub Save(ByVal sProhibitionOrderType As TradEConnectShared.Structures.structProhibitionOrderType, _
                    ByRef strPOTypeCode As String) Implements TradEConnectShared.Interfaces.IProhibitionOrderType.Save

        ' The ByRef code is set before the database type is checked. The caller therefore receives
        ' it even when the insert fails or the configuration is unrecognised.
        strPOTypeCode = sProhibitionOrderType.POTypeCode

        POTypeCode = sProhibitionOrderType.POTypeCode
        POTypeDescription = sProhibitionOrderType.POTypeDescription

        Dim strDBType As String = getDatabaseType()

        Select Case strDBType

            Case "MySQL"

                Dim connString As String = getConnString(strDBType)
                Dim objConn As New MySqlConnection(connString)
                Dim mscInsert As New MySqlCommand

                Try

                    objConn.Open()

                    With mscInsert
                        .Connection = objConn
                        .CommandText = "INSERT INTO TTEC_PROHIBITION_ORDER_TYPE_CODE ( " & _
                                            "PO_Type_Code, PO_Type_Description, Time_Stamp) VALUES ( " & _
                                            "?PO_Type_Code, ?PO_Type_Description, ?Time_Stamp)"

                        .Parameters.Add("?PO_Type_Code", strPOTypeCode)
                        .Parameters.Add("?PO_Type_Description", POTypeDescription)
                        ' The time stamp is always the clock of the machine running this code at
                        ' the moment of the insert. Any TimeStamp in the incoming structure is
                        ' ignored.
                        .Parameters.Add("?Time_Stamp", DateTime.Now)
                        .ExecuteNonQuery()

                    End With

                    mscInsert = Nothing

                    objConn.Close()

                Catch myException As MySqlException

                    '--- General SQL exception ---
                    Throw myException

                Catch myException As Exception

                    '--- General exception ---
                    Throw myException

                Finally

                    objConn.Close()

                End Try

            Case "SQLEXPRESS"

                Dim connString As String = getConnString(strDBType)
                Dim objConn As New SqlConnection(connString)
                Dim mscInsert As New SqlCommand

                Try

                    objConn.Open()

                    With mscInsert
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_PROHIBITION_ORDER_TYPE_CODE ( " & _
                                            "PO_Type_Code, PO_Type_Description, Time_Stamp) VALUES ( " & _
                                            "@PO_Type_Code, @PO_Type_Description, @Time_Stamp)"

                        .Parameters.AddWithValue("@PO_Type_Code", strPOTypeCode)
                        .Parameters.AddWithValue("@PO_Type_Description", POTypeDescription)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        .ExecuteNonQuery()

                    End With

                    mscInsert = Nothing

                    objConn.Close()

                Catch myException As SqlException

                    '--- General SQL exception ---
                    mstrErrorMessage = ""
                    mstrErrorMessage = getXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    ' A blank lookup result, including one that is only spaces, falls back to the
                    ' generic text saying the error has been logged.
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("Prohibition Order Type Code - Database SQL General Error.  Error has been logged.", "Save Prohibition Order Type Code")
                    Else
                        MessageBox.Show("Prohibition Order Type Code - " & mstrErrorMessage, "Save Prohibition Order Type Code")
                    End If
                    '--- Log exception using Error Handling Component --- 
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then logNoPrompt(myException)
                    ErrorDatabase.LogException(myException)
                    Throw

                Catch myException As Exception

                    '--- General exception ---
                    Throw myException

                Finally

                    objConn.Close()

                End Try

            Case "SQLite"

                Dim connString As String = getConnString(strDBType)
                Dim objConn As New SQLiteConnection(connString)
                Dim mscInsert As New SQLiteCommand

                Try

                    objConn.Open()

                    With mscInsert
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_PROHIBITION_ORDER_TYPE_CODE ( " & _
                                            "PO_Type_Code, PO_Type_Description, Time_Stamp) VALUES ( " & _
                                            "@PO_Type_Code, @PO_Type_Description, @Time_Stamp)"

                        .Parameters.AddWithValue("@PO_Type_Code", strPOTypeCode)
                        .Parameters.AddWithValue("@PO_Type_Description", POTypeDescription)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        .ExecuteNonQuery()

                    End With

                    mscInsert = Nothing

                    objConn.Close()

                Catch myException As SQLiteException

                    '--- General SQLite exception ---
                    MessageBox.Show("Prohibition Order Type Code - " & myException.Message, "Save Prohibition Order Type Code")
                    '--- Log exception using Error Handling Component --- 
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then logNoPrompt(myException)
                    ErrorDatabase.LogException(myException)
                    Throw

                Catch myException As Exception

                    '--- General exception ---
                    Throw myException

                Finally

                    objConn.Close()

                End Try

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Update never changes PO_Type_Code. The row it rewrites is the one named by strPOTypeCode,
    ''' not by sProhibitionOrderType.POTypeCode. If the two differ, the struct's code is copied into
    ''' the field below but plays no part in the statement. If no row has that code, the update
    ''' affects nothing and no error is raised.
    ''' </summary>
    Public Sub Update(ByVal sProhibitionOrderType As TradEConnectShared.Structures.structProhibitionOrderType, _
                      ByRef strPOTypeCode As String) Implements TradEConnectShared.Interfaces.IProhibitionOrderType.Update

        Dim strDBType As String = getDatabaseType()

        ' The fields are filled from the structure, but the statement below uses the description
        ' field together with the strPOTypeCode parameter.
        POTypeCode = sProhibitionOrderType.POTypeCode
        POTypeDescription = sProhibitionOrderType.POTypeDescription

        Select Case strDBType

            Case "MySQL"

                Dim connString As String = getConnString(strDBType)
                Dim objConn As New MySqlConnection(connString)
                Dim mscUpdate As New MySqlCommand

                Try

                    objConn.Open()

                    With mscUpdate
                        .Connection = objConn
                        .CommandText = "UPDATE TTEC_PROHIBITION_ORDER_TYPE_CODE " & _
                                            "SET PO_Type_Description = ?PO_Type_Description, " & _
                                            "Time_Stamp = ?Time_Stamp " & _
                                            "WHERE (PO_Type_Code = ?PO_Type_Code)"

                        .Parameters.Add("?PO_Type_Description", POTypeDescription)
                        .Parameters.Add("?Time_Stamp", DateTime.Now)
                        ' The time stamp is replaced with the current local time on every update,
                        ' even when the description is unchanged.
                        .Parameters.Add("?PO_Type_Code", strPOTypeCode)
                        .ExecuteNonQuery()

                    End With

                    mscUpdate = Nothing

                    objConn.Close()

                Catch myException As MySqlException

                    '--- General SQL exception ---
                    Throw myException

                Catch myException As Exception

                    '--- General exception ---
                    Throw myException

                Finally

                    objConn.Close()

                End Try

            Case "SQLEXPRESS"

                Dim connString As String = getConnString(strDBType)
                Dim objConn As New SqlConnection(connString)
                Dim mscUpdate As New SqlCommand

                Try

                    objConn.Open()

                    With mscUpdate
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_PROHIBITION_ORDER_TYPE_CODE " & _
                                            "SET PO_Type_Description = @PO_Type_Description, " & _
                                            "Time_Stamp = @Time_Stamp " & _
                                            "WHERE (PO_Type_Code = @PO_Type_Code)"

                        .Parameters.AddWithValue("@PO_Type_Description", POTypeDescription)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        .Parameters.AddWithValue("@PO_Type_Code", strPOTypeCode)
                        .ExecuteNonQuery()

                    End With

                    mscUpdate = Nothing

                    objConn.Close()

                Catch myException As SqlException

                    '--- General SQL exception ---
                    mstrErrorMessage = ""
                    mstrErrorMessage = getXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("Prohibition Order Type Code - Database SQL General Error.  Error has been logged.", "Update Prohibition Order Type Code")
                    Else
                        MessageBox.Show("Prohibition Order Type Code - " & mstrErrorMessage, "Update Prohibition Order Type Code")
                    End If
                    '--- Log exception using Error Handling Component --- 
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then logNoPrompt(myException)
                    ErrorDatabase.LogException(myException)
                    Throw

                Catch myException As Exception

                    '--- General exception ---
                    Throw myException

                Finally

                    objConn.Close()

                End Try

            Case "SQLite"

                Dim connString As String = getConnString(strDBType)
                Dim objConn As New SQLiteConnection(connString)
                Dim mscUpdate As New SQLiteCommand

                Try

                    objConn.Open()

                    With mscUpdate
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_PROHIBITION_ORDER_TYPE_CODE " & _
                                            "SET PO_Type_Description = @PO_Type_Description, " & _
                                            "Time_Stamp = @Time_Stamp " & _
                                            "WHERE (PO_Type_Code = @PO_Type_Code)"

                        .Parameters.AddWithValue("@PO_Type_Description", POTypeDescription)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        .Parameters.AddWithValue("@PO_Type_Code", strPOTypeCode)
                        .ExecuteNonQuery()

                    End With

                    mscUpdate = Nothing

                    objConn.Close()

                Catch myException As SQLiteException

                    '--- General SQLite exception ---
                    MessageBox.Show("Prohibition Order Type Code - " & myException.Message, "Update Prohibition Order Type Code")
                    '--- Log exception using Error Handling Component --- 
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then logNoPrompt(myException)
                    ErrorDatabase.LogException(myException)
                    Throw

                Catch myException As Exception

                    '--- General exception ---
                    Throw myException

                Finally

                    objConn.Close()

                End Try

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

End Class
