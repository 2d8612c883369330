Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces

Imports QuareVel.Shared.Structures
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports TradEConnectDC

Partial Public Class ItemCASCProductAdditionalDC
    Inherits MarshalByRefObject
    Implements IItemCASCProductAdditional



#Region " IItemCASCProductAdditional Implementation "


    ''' <summary>
    ''' Inserts one row into TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL on a connection this method
    ''' opens itself. The provider is chosen from the configured database type. Every call adds
    ''' a new row, and nothing here checks for an existing row with the same keys. Database
    ''' errors caught below are shown and logged instead of being passed back, so a normal
    ''' return does not prove the row was written.
    ''' </summary>
    Public Sub Save(ByVal sItemCASCProductAdditional As structItemCASCProductAdditional) Implements IItemCASCProductAdditional.Save

        Dim strDatabaseType As String

        ' Only "MySQL", "SQLEXPRESS" and "SQLite" are handled below, matched with exact case.
        ' Any other value reaches Case Else and nothing is saved.
        strDatabaseType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        ' The struct fields are assigned to this object's properties first. Every parameter
        ' below reads those properties, not the struct.
        With sItemCASCProductAdditional
            JobNumber = .JobNumber
            CRNumber = .CRNumber
            UserID = .UserID
            ItemNumber = .ItemNumber
            SequenceNumber = .SequenceNumber
            CASCProductCode = .CASCProductCode
            AdditionalSequenceNumber = .AdditionalSequenceNumber
            CASCCodeOne = .CASCCodeOne
            CASCCodeTwo = .CASCCodeTwo
            CASCCodeThree = .CASCCodeThree
            EndUseDescription1 = .EndUseDescription1
            EndUseDescription2 = .EndUseDescription2
            EndUseDescription3 = .EndUseDescription3
            CompleteIndicator = .CompleteIndicator
            TaskID = .TaskID
            ' TimeStamp is assigned but never bound to a parameter. Time_Stamp is always
            ' written with Date.Now, so the caller's value never reaches the table.
            TimeStamp = .TimeStamp
        End With

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnectionstring As String
                Dim cnn As MySqlConnection
                Dim cmdInsert As MySqlCommand

                ' The connection string is fetched for the same database type that picked this
                ' branch, so the provider and the string always agree.
                strConnectionstring = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                cnn = New MySqlConnection(strConnectionstring)
                cmdInsert = New MySqlCommand

                Try
                    cnn.Open()
                    With cmdInsert
                        .Connection = cnn
                        ' Allows up to 120 seconds for the insert before the provider raises a
                        ' timeout.
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " & _
                                       "( Job_Number, CR_Number, User_ID, Item_Number, Sequence_Number, CASC_Product_Code, " & _
                                       "Additional_Sequence_Number, " & _
                                       "CASC_Code_One, CASC_Code_Two, CASC_Code_Three, " & _
                                       "End_Use_Description_1, End_Use_Description_2, End_Use_Description_3, Complete_Indicator, " & _
                                       "Task_ID, Time_Stamp) " & _
                                       "VALUES ( " & _
                                       "?Job_Number, ?CR_Number, ?User_ID, ?Item_Number, ?Sequence_Number, " & _
                                       "?CASC_Product_Code, ?Additional_Sequence_Number, " & _
                                       "?CASC_Code_One, ?CASC_Code_Two, ?CASC_Code_Three, " & _
                                       "?End_Use_Description_1, ?End_Use_Description_2, ?End_Use_Description_3, " & _
                                       "?Complete_Indicator, ?Task_ID, ?Time_Stamp)"

                        ' Connector/NET binds these ?-prefixed parameters by name. The Add
                        ' order, which differs from the column list at
                        ' Additional_Sequence_Number, therefore does not matter, but each name
                        ' must match its placeholder exactly.
                        .Parameters.Add("?Job_Number", JobNumber)
                        .Parameters.Add("?CR_Number", CRNumber)
                        .Parameters.Add("?User_ID", UserID)
                        .Parameters.Add("?Item_Number", ItemNumber)
                        .Parameters.Add("?Sequence_Number", SequenceNumber)
                        .Parameters.Add("?Additional_Sequence_Number", AdditionalSequenceNumber)
                        .Parameters.Add("?CASC_Product_Code", CASCProductCode)
                        .Parameters.Add("?CASC_Code_One", CASCCodeOne)
                        .Parameters.Add("?CASC_Code_Two", CASCCodeTwo)
                        .Parameters.Add("?CASC_Code_Three", CASCCodeThree)
                        .Parameters.Add("?End_Use_Description_1", EndUseDescription1)
                        .Parameters.Add("?End_Use_Description_2", EndUseDescription2)
                        .Parameters.Add("?End_Use_Description_3", EndUseDescription3)

                        ' The Boolean is written as 1 or 0 so that every provider stores the
                        ' same integer in Complete_Indicator.
                        If CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If

                        .Parameters.Add("?Task_ID", TaskID)
                        ' Time_Stamp is this machine's local clock at insert time, not the
                        ' database server's time.
                        .Parameters.Add("?Time_Stamp", Date.Now)

                        .ExecuteNonQuery()

                    End With

                    cmdInsert = Nothing
                    cnn.Close()

                Catch Ex As MySqlException
                    ' Detailed event logging runs only when the Windows user running the
                    ' program is in the Administrators role. ErrorDatabase.LogException below
                    ' runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(Ex)
                    End If
                    ErrorDatabase.LogException(Ex)
                Catch ex As Exception
                    ' Exceptions not caught above propagate to the caller.
                    Throw ex
                Finally
                    cnn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnectionstring As String
                Dim cnn As SqlConnection
                Dim cmdInsert As SqlCommand

                strConnectionstring = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                cnn = New SqlConnection(strConnectionstring)
                cmdInsert = New SqlCommand

                Try
                    cnn.Open()
                    With cmdInsert
                        .Connection = cnn
                        ' Same 120-second limit as the MySQL branch.
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " & _
                                      "( Job_Number, CR_Number, User_ID, Item_Number, Sequence_Number, CASC_Product_Code, " & _
                                      "Additional_Sequence_Number, " & _
                                      "CASC_Code_One, CASC_Code_Two, CASC_Code_Three, " & _
                                      "End_Use_Description_1, End_Use_Description_2, End_Use_Description_3, Complete_Indicator, " & _
                                      "Task_ID, Time_Stamp) " & _
                                      "VALUES ( @Job_Number, @CR_Number, @User_ID, @Item_Number, @Sequence_Number, " & _
                                      "@CASC_Product_Code, @Additional_Sequence_Number, " & _
                                      "@CASC_Code_One, @CASC_Code_Two, @CASC_Code_Three, " & _
                                      "@End_Use_Description_1, @End_Use_Description_2, @End_Use_Description_3, " & _
                                      "@Complete_Indicator, @Task_ID, @Time_Stamp)"

                        ' SqlClient binds @-named parameters by name, so the Add order need
                        ' not follow the column list. AddWithValue infers each SQL Server type
                        ' from the runtime value, and a property left as Nothing is treated as
                        ' not supplied rather than as NULL.
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Item_Number", ItemNumber)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Additional_Sequence_Number", AdditionalSequenceNumber)
                        .Parameters.AddWithValue("@CASC_Product_Code", CASCProductCode)
                        .Parameters.AddWithValue("@CASC_Code_One", CASCCodeOne)
                        .Parameters.AddWithValue("@CASC_Code_Two", CASCCodeTwo)
                        .Parameters.AddWithValue("@CASC_Code_Three", CASCCodeThree)
                        .Parameters.AddWithValue("@End_Use_Description_1", EndUseDescription1)
                        .Parameters.AddWithValue("@End_Use_Description_2", EndUseDescription2)
                        .Parameters.AddWithValue("@End_Use_Description_3", EndUseDescription3)

                        ' Same 1 or 0 mapping as the MySQL branch, so rows look alike
                        ' whichever database wrote them.
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If

                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                        .ExecuteNonQuery()

                    End With

                    cmdInsert = Nothing
                    cnn.Close()

                Catch sqlex As SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number is looked up in the "SQLEXPRESS" message
                    ' set. An empty or blank result falls back to the general message.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item CASC Product Additional - Database SQL General Error.  Error has been logged.", "Save Item CASC Product Additional")
                    Else
                        MessageBox.Show("Item CASC Product Additional - " & mstrErrorMessage, "Save Item CASC Product Additional")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    ' The error is logged for every user and not rethrown, so the caller gets
                    ' a normal return.
                    ErrorDatabase.LogException(sqlex)

                Catch ex As Exception
                    Throw ex
                Finally
                    cnn.Close()
                End Try
            Case "SQLite"
                Dim strConnectionstring As String
                Dim cnn As SQLiteConnection
                Dim cmdInsert As SQLiteCommand

                strConnectionstring = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                cnn = New SQLiteConnection(strConnectionstring)
                cmdInsert = New SQLiteCommand

                Try
                    cnn.Open()
                    With cmdInsert
                        .Connection = cnn
                        ' Same 120-second limit as the other branches.
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " & _
                                      "( Job_Number, CR_Number, User_ID, Item_Number, Sequence_Number, CASC_Product_Code, " & _
                                      "Additional_Sequence_Number, " & _
                                      "CASC_Code_One, CASC_Code_Two, CASC_Code_Three, " & _
                                      "End_Use_Description_1, End_Use_Description_2, End_Use_Description_3, Complete_Indicator, " & _
                                      "Task_ID, Time_Stamp) " & _
                                      "VALUES ( @Job_Number, @CR_Number, @User_ID, @Item_Number, @Sequence_Number, " & _
                                      "@CASC_Product_Code, @Additional_Sequence_Number, " & _
                                      "@CASC_Code_One, @CASC_Code_Two, @CASC_Code_Three, " & _
                                      "@End_Use_Description_1, @End_Use_Description_2, @End_Use_Description_3, " & _
                                      "@Complete_Indicator, @Task_ID, @Time_Stamp)"

                        ' SQLite binds these @-named parameters by name, so the Add order need
                        ' not match the column list.
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Item_Number", ItemNumber)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Additional_Sequence_Number", AdditionalSequenceNumber)
                        .Parameters.AddWithValue("@CASC_Product_Code", CASCProductCode)
                        .Parameters.AddWithValue("@CASC_Code_One", CASCCodeOne)
                        .Parameters.AddWithValue("@CASC_Code_Two", CASCCodeTwo)
                        .Parameters.AddWithValue("@CASC_Code_Three", CASCCodeThree)
                        .Parameters.AddWithValue("@End_Use_Description_1", EndUseDescription1)
                        .Parameters.AddWithValue("@End_Use_Description_2", EndUseDescription2)
                        .Parameters.AddWithValue("@End_Use_Description_3", EndUseDescription3)

                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If

                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                        .ExecuteNonQuery()

                    End With

                    cmdInsert = Nothing
                    cnn.Close()

                Catch slex As SQLiteException
                    ' SQLite errors show the provider's own message text directly, with no
                    ' lookup by error number.
                    MessageBox.Show("Item CASC Product Additional - " & slex.Message, "Save Item CASC Product Additional")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(slex)
                    End If
                    ErrorDatabase.LogException(slex)

                Catch ex As Exception
                    Throw ex
                Finally
                    cnn.Close()
                End Try
            Case Else
                ' Shown for any unrecognised database type. No exception is raised and no row
                ' is written.
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Inserts the row inside the caller's MySQL transaction. The caller owns the transaction
    ''' and its connection: the connection must already be open, and commit, rollback and
    ''' closing are left to the caller. tr must not be Nothing, because reading tr.Connection
    ''' would then throw and that exception goes back to the caller. Unlike the SQL Server and
    ''' SQLite overloads, this one has no JobNumber check.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As MySqlTransaction, ByVal sItemCASCProductAdditional As structItemCASCProductAdditional) Implements IItemCASCProductAdditional.Save
        Dim cmdInsert As MySqlCommand = New MySqlCommand

        With sItemCASCProductAdditional
            JobNumber = .JobNumber
            CRNumber = .CRNumber
            UserID = .UserID
            ItemNumber = .ItemNumber
            SequenceNumber = .SequenceNumber
            AdditionalSequenceNumber = .AdditionalSequenceNumber
            CASCProductCode = .CASCProductCode
            CASCCodeOne = .CASCCodeOne
            CASCCodeTwo = .CASCCodeTwo
            CASCCodeThree = .CASCCodeThree
            EndUseDescription1 = .EndUseDescription1
            EndUseDescription2 = .EndUseDescription2
            EndUseDescription3 = .EndUseDescription3
            CompleteIndicator = .CompleteIndicator
            TaskID = .TaskID
            TimeStamp = .TimeStamp
        End With

        Try

            With cmdInsert
                ' The command must run on the transaction's own connection, because a command
                ' on another connection cannot join tr.
                .Connection = tr.Connection
                .Transaction = tr

                ' No CommandTimeout is set here, so the provider default applies instead of
                ' the 120 seconds used by the non-transactional Save.
                .CommandText = "INSERT INTO TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " & _
                                "( Job_Number, CR_Number, User_ID, Item_Number, Sequence_Number, CASC_Product_Code, " & _
                                "Additional_Sequence_Number, " & _
                                "CASC_Code_One, CASC_Code_Two, CASC_Code_Three, " & _
                                "End_Use_Description_1, End_Use_Description_2, End_Use_Description_3, Complete_Indicator, " & _
                                "Task_ID, Time_Stamp) " & _
                                "VALUES ( " & _
                                "?Job_Number, ?CR_Number, ?User_ID, ?Item_Number, ?Sequence_Number, " & _
                                "?CASC_Product_Code, ?Additional_Sequence_Number, " & _
                                "?CASC_Code_One, ?CASC_Code_Two, ?CASC_Code_Three, " & _
                                "?End_Use_Description_1, ?End_Use_Description_2, ?End_Use_Description_3, " & _
                                "?Complete_Indicator, ?Task_ID, ?Time_Stamp)"

                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Item_Number", ItemNumber)
                .Parameters.Add("?Sequence_Number", SequenceNumber)
                .Parameters.Add("?CASC_Product_Code", CASCProductCode)
                .Parameters.Add("?Additional_Sequence_Number", AdditionalSequenceNumber)
                .Parameters.Add("?CASC_Code_One", CASCCodeOne)
                .Parameters.Add("?CASC_Code_Two", CASCCodeTwo)
                .Parameters.Add("?CASC_Code_Three", CASCCodeThree)
                .Parameters.Add("?End_Use_Description_1", EndUseDescription1)
                .Parameters.Add("?End_Use_Description_2", EndUseDescription2)
                .Parameters.Add("?End_Use_Description_3", EndUseDescription3)

                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If

                .Parameters.Add("?Task_ID", TaskID)
                ' Time_Stamp is again the local clock at insert time, not the struct's
                ' TimeStamp.
                .Parameters.Add("?Time_Stamp", Date.Now)

                .ExecuteNonQuery()

            End With
            cmdInsert = Nothing

        Catch sqlex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            End If
            ErrorDatabase.LogException(sqlex)
            Throw

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the row inside the caller's SQL Server transaction. The caller owns the
    ''' transaction and its open connection and decides on commit or rollback. If JobNumber is
    ''' Nothing, the whole call does nothing: no row, no message, no exception.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As SqlTransaction, ByVal sItemCASCProductAdditional As structItemCASCProductAdditional) Implements IItemCASCProductAdditional.Save
        Dim cmdInsert As SqlCommand = New SqlCommand

        If sItemCASCProductAdditional.JobNumber IsNot Nothing Then
            With sItemCASCProductAdditional
                JobNumber = .JobNumber
                CRNumber = .CRNumber
                UserID = .UserID
                ItemNumber = .ItemNumber
                SequenceNumber = .SequenceNumber
                AdditionalSequenceNumber = .AdditionalSequenceNumber
                CASCProductCode = .CASCProductCode
                CASCCodeOne = .CASCCodeOne
                CASCCodeTwo = .CASCCodeTwo
                CASCCodeThree = .CASCCodeThree
                EndUseDescription1 = .EndUseDescription1
                EndUseDescription2 = .EndUseDescription2
                EndUseDescription3 = .EndUseDescription3
                CompleteIndicator = .CompleteIndicator
                TaskID = .TaskID
                TimeStamp = .TimeStamp
            End With

            Try

                With cmdInsert
                    ' Using tr.Connection keeps the command on the transaction's connection.
                    ' SqlClient rejects a command whose Transaction belongs to another
                    ' connection.
                    .Connection = tr.Connection
                    .Transaction = tr

                    ' No CommandTimeout is set, so the SqlClient default applies.
                    .CommandText = "INSERT INTO TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " & _
                                  "( Job_Number, CR_Number, User_ID, Item_Number, Sequence_Number, CASC_Product_Code, " & _
                                  "Additional_Sequence_Number, " & _
                                  "CASC_Code_One, CASC_Code_Two, CASC_Code_Three, " & _
                                  "End_Use_Description_1, End_Use_Description_2, End_Use_Description_3, Complete_Indicator, " & _
                                  "Task_ID, Time_Stamp) " & _
                                  "VALUES ( @Job_Number, @CR_Number, @User_ID, @Item_Number, @Sequence_Number, " & _
                                  "@CASC_Product_Code, @Additional_Sequence_Number, " & _
                                  "@CASC_Code_One, @CASC_Code_Two, @CASC_Code_Three, " & _
                                  "@End_Use_Description_1, @End_Use_Description_2, @End_Use_Description_3, " & _
                                  "@Complete_Indicator, @Task_ID, @Time_Stamp)"

                    ' Parameters bind by name. A property left as Nothing is treated as not
                    ' supplied rather than as NULL.
                    .Parameters.AddWithValue("@Job_Number", JobNumber)
                    .Parameters.AddWithValue("@CR_Number", CRNumber)
                    .Parameters.AddWithValue("@User_ID", UserID)
                    .Parameters.AddWithValue("@Item_Number", ItemNumber)
                    .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                    .Parameters.AddWithValue("@CASC_Product_Code", CASCProductCode)
                    .Parameters.AddWithValue("@Additional_Sequence_Number", AdditionalSequenceNumber)
                    .Parameters.AddWithValue("@CASC_Code_One", CASCCodeOne)
                    .Parameters.AddWithValue("@CASC_Code_Two", CASCCodeTwo)
                    .Parameters.AddWithValue("@CASC_Code_Three", CASCCodeThree)
                    .Parameters.AddWithValue("@End_Use_Description_1", EndUseDescription1)
                    .Parameters.AddWithValue("@End_Use_Description_2", EndUseDescription2)
                    .Parameters.AddWithValue("@End_Use_Description_3", EndUseDescription3)

                    If CompleteIndicator Then
                        .Parameters.AddWithValue("@Complete_Indicator", 1)
                    Else
                        .Parameters.AddWithValue("@Complete_Indicator", 0)
                    End If

                    .Parameters.AddWithValue("@Task_ID", TaskID)
                    .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                    .ExecuteNonQuery()

                End With
                cmdInsert = Nothing

            Catch sqlex As SqlException
                ' Logged and rethrown: the caller shows the error and rolls back tr.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                End If
                ErrorDatabase.LogException(sqlex)
                Throw

            Catch ex As Exception
                Throw ex
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Inserts the row inside the caller's SQLite transaction. The caller owns the transaction
    ''' and its open connection and decides on commit or rollback. As in the SQL Server
    ''' overload, a JobNumber of Nothing makes the call do nothing at all.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As SQLiteTransaction, ByVal sItemCASCProductAdditional As structItemCASCProductAdditional) Implements IItemCASCProductAdditional.Save
        Dim cmdInsert As SQLiteCommand = New SQLiteCommand

        If sItemCASCProductAdditional.JobNumber IsNot Nothing Then
            With sItemCASCProductAdditional
                JobNumber = .JobNumber
                CRNumber = .CRNumber
                UserID = .UserID
                ItemNumber = .ItemNumber
                SequenceNumber = .SequenceNumber
                AdditionalSequenceNumber = .AdditionalSequenceNumber
                CASCProductCode = .CASCProductCode
                CASCCodeOne = .CASCCodeOne
                CASCCodeTwo = .CASCCodeTwo
                CASCCodeThree = .CASCCodeThree
                EndUseDescription1 = .EndUseDescription1
                EndUseDescription2 = .EndUseDescription2
                EndUseDescription3 = .EndUseDescription3
                CompleteIndicator = .CompleteIndicator
                TaskID = .TaskID
                TimeStamp = .TimeStamp
            End With

            Try

                With cmdInsert
                    ' The command must use the transaction's own connection to take part in
                    ' tr.
                    .Connection = tr.Connection
                    .Transaction = tr

                    ' No CommandTimeout is set, so the provider default applies.
                    .CommandText = "INSERT INTO TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " & _
                                  "( Job_Number, CR_Number, User_ID, Item_Number, Sequence_Number, CASC_Product_Code, " & _
                                  "Additional_Sequence_Number, " & _
                                  "CASC_Code_One, CASC_Code_Two, CASC_Code_Three, " & _
                                  "End_Use_Description_1, End_Use_Description_2, End_Use_Description_3, Complete_Indicator, " & _
                                  "Task_ID, Time_Stamp) " & _
                                  "VALUES ( @Job_Number, @CR_Number, @User_ID, @Item_Number, @Sequence_Number, " & _
                                  "@CASC_Product_Code, @Additional_Sequence_Number, " & _
                                  "@CASC_Code_One, @CASC_Code_Two, @CASC_Code_Three, " & _
                                  "@End_Use_Description_1, @End_Use_Description_2, @End_Use_Description_3, " & _
                                  "@Complete_Indicator, @Task_ID, @Time_Stamp)"

                    .Parameters.AddWithValue("@Job_Number", JobNumber)
                    .Parameters.AddWithValue("@CR_Number", CRNumber)
                    .Parameters.AddWithValue("@User_ID", UserID)
                    .Parameters.AddWithValue("@Item_Number", ItemNumber)
                    .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                    .Parameters.AddWithValue("@CASC_Product_Code", CASCProductCode)
                    .Parameters.AddWithValue("@Additional_Sequence_Number", AdditionalSequenceNumber)
                    .Parameters.AddWithValue("@CASC_Code_One", CASCCodeOne)
                    .Parameters.AddWithValue("@CASC_Code_Two", CASCCodeTwo)
                    .Parameters.AddWithValue("@CASC_Code_Three", CASCCodeThree)
                    .Parameters.AddWithValue("@End_Use_Description_1", EndUseDescription1)
                    .Parameters.AddWithValue("@End_Use_Description_2", EndUseDescription2)
                    .Parameters.AddWithValue("@End_Use_Description_3", EndUseDescription3)

                    If CompleteIndicator Then
                        .Parameters.AddWithValue("@Complete_Indicator", 1)
                    Else
                        .Parameters.AddWithValue("@Complete_Indicator", 0)
                    End If

                    .Parameters.AddWithValue("@Task_ID", TaskID)
                    .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                    .ExecuteNonQuery()

                End With
                cmdInsert = Nothing

            Catch slex As SQLiteException
                ' Logged and rethrown: the caller shows the error and rolls back tr.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(slex)
                End If
                ErrorDatabase.LogException(slex)
                Throw

            Catch ex As Exception
                Throw ex
            End Try
        End If

    End Sub


#End Region

End Class
