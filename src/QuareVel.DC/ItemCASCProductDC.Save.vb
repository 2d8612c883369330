Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports CalnoRix.Utilities
Imports TradEConnectDC.ErrorDatabase
Imports System.Windows.Forms

Partial Public Class ItemCASCProductDC
    Inherits MarshalByRefObject
    Implements IItemCASCProduct


    ''' <summary>
    ''' Saves one product row and all its additional rows in a transaction this method opens,
    ''' commits and closes itself. The branch is picked by the database type read from the
    ''' registry.
    ''' </summary>
    Public Sub Save(sItemCASCProduct As structItemCASCProduct) Implements IItemCASCProduct.Save

        Dim sDatabaseType As String = CalnoRixRegReader.getDatabaseType


        'SET THE VALUES
        JobNumber = sItemCASCProduct.JobNumber
        CRNumber = sItemCASCProduct.CRNumber
        UserID = sItemCASCProduct.UserID
        ItemNumber = sItemCASCProduct.ItemNumber
        SequenceNumber = sItemCASCProduct.SequenceNumber
        CASCProductCode = sItemCASCProduct.CASCProductCode
        CASCProductQuantity = sItemCASCProduct.CASCProductQuantity
        CASCProductUOM = sItemCASCProduct.CASCProductUOM
        ' This array must not be Nothing, since each branch reads its Length. An empty array
        ' saves only the product row.
        ItemCASCProductAdditionals = sItemCASCProduct.ItemCASCProductAdditionals
        CompleteIndicator = sItemCASCProduct.CompleteIndicator
        TaskID = sItemCASCProduct.TaskID
        ' TimeStamp is copied but never written. Every branch stores DateTime.Now instead.
        TimeStamp = sItemCASCProduct.TimeStamp

        ' The match is exact and case-sensitive ("MySQL", "SQLEXPRESS", "SQLite"). Any other
        ' value writes nothing and only shows the configuration message.
        Select Case sDatabaseType

            Case "MySQL"

                'CREATE CONNECTION STRING
                Dim sConnString As String = CalnoRixRegReader.getConnString(sDatabaseType, "")
                Dim myConnection As MySqlConnection = New MySqlConnection(sConnString)

                'CREATE TRANSACTION VARIABLE
                Dim myTransaction As MySqlTransaction = Nothing

                ' MySQL parameters use the "?" prefix. Each name must match its placeholder in
                ' the command text exactly.
                Dim myCommand As MySqlCommand = New MySqlCommand

                Dim iLoop As Integer

                Try
                    ' Open is inside the Try so that a failed open reaches the catch blocks.
                    ' In that case myTransaction is still Nothing and no rollback is tried.
                    myConnection.Open()

                    'BEGIN TRANSACTION MUST BE AFTER CONNECTION OPEN STATEMENT
                    myTransaction = myConnection.BeginTransaction()

                    With myCommand
                        'ASSIGN CONNECTION
                        .Connection = myConnection
                        ' Timeout is in seconds. The same 120 is used in all three branches.
                        .CommandTimeout = 120

                        'ADD COMMAND TEXT
                        .CommandText = "INSERT INTO TTEC_TED_ITEM_CASC_PRODUCT ( Job_Number, CR_Number, User_ID, Item_Number, Sequence_Number, CASC_Product_Code, CASC_Product_Quantity, CASC_Product_UOM, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Item_Number, ?Sequence_Number, ?CASC_Product_Code, ?CASC_Product_Quantity, ?CASC_Product_UOM, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"

                        'ADD PARAMETERS
                        .Parameters.Add("?Job_Number", JobNumber)
                        .Parameters.Add("?CR_Number", CRNumber)
                        .Parameters.Add("?User_ID", UserID)
                        .Parameters.Add("?Item_Number", ItemNumber)
                        .Parameters.Add("?Sequence_Number", SequenceNumber)
                        .Parameters.Add("?CASC_Product_Code", CASCProductCode)
                        .Parameters.Add("?CASC_Product_Quantity", CASCProductQuantity)
                        .Parameters.Add("?CASC_Product_UOM", CASCProductUOM)
                        ' The flag is stored as the integer 1 or 0, not as a Boolean. All
                        ' three databases then get the same column value.
                        If CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' The stored time is the local clock at the moment of the insert.
                        .Parameters.Add("?Time_Stamp", DateTime.Now)


                        ' If the product row fails, control goes straight to a catch and no
                        ' additional row is written.
                        .ExecuteNonQuery()

                    End With

                    'SAVE THE ITEM CASC PRODUCT ADDITIONALS COLLECTION
                    For iLoop = 0 To Me.ItemCASCProductAdditionals.Length - 1
                        ' Each additional row gets its own data object, but all share this
                        ' transaction. The product row and every additional commit or roll
                        ' back together.
                        Dim itemAdditional As IItemCASCProductAdditional = New ItemCASCProductAdditionalDC
                        itemAdditional.Save(myTransaction, Me.ItemCASCProductAdditionals(iLoop))
                        itemAdditional = Nothing
                    Next
                    ' Commit runs only after every additional has saved. An exception from any
                    ' of them reaches the Exception catch, which rolls back the product row as
                    ' well.
                    myTransaction.Commit()
                    ' Clearing the reference after commit makes the catch blocks skip
                    ' Rollback. If Close throws, nothing is rolled back on a transaction that
                    ' has already committed.
                    myTransaction = Nothing

                    'RESET COUNTER
                    iLoop = 0


                    'CLEAR COMMAND VARIABLES
                    myCommand = Nothing

                    'CLOSE THE CONNECTION 
                    myConnection.Close()


                Catch x As MySqlException
                    ' The extra prompt-free log is written only for Windows administrators.
                    ' LogException runs for every user.
                    If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(x)
                    LogException(x)
                    ' Rollback comes before Close, while the connection can still carry it.
                    ' The Nothing check covers a failure in Open or BeginTransaction.
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    ' The exception is rethrown after cleanup, so the caller still sees the
                    ' failure.
                    Throw x
                Catch ex As Exception
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw ex
                End Try

            Case "SQLEXPRESS"

                'CREATE CONNECTION STRING
                Dim sConnString As String = CalnoRixRegReader.getConnString(sDatabaseType, "")
                Dim myConnection As SqlConnection = New SqlConnection(sConnString)

                'CREATE TRANSACTION VARIABLE
                Dim myTransaction As SqlTransaction = Nothing

                Dim myCommand As SqlCommand = New SqlCommand

                Dim iLoop As Integer

                Try
                    ' BeginTransaction needs an open connection, so this order must stay.
                    myConnection.Open()

                    'BEGIN TRANSACTION MUST BE AFTER CONNECTION OPEN STATEMENT
                    myTransaction = myConnection.BeginTransaction()

                    With myCommand
                        'ASSIGN CONNECTION
                        .Connection = myConnection
                        .Transaction = myTransaction
                        ' Every command that runs on a connection with a pending
                        ' SqlTransaction must carry that transaction.
                        ' ItemCASCProductAdditionalDC receives it through its Save call.
                        .CommandTimeout = 120

                        'ADD COMMAND TEXT
                        .CommandText = "INSERT INTO TTEC_TED_ITEM_CASC_PRODUCT ( Job_Number, CR_Number, User_ID, Item_Number, Sequence_Number, CASC_Product_Code, CASC_Product_Quantity, CASC_Product_UOM, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Item_Number, @Sequence_Number, @CASC_Product_Code, @CASC_Product_Quantity, @CASC_Product_UOM, @Complete_Indicator, @Task_ID, @Time_Stamp)"

                        'ADD PARAMETERS
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Item_Number", ItemNumber)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@CASC_Product_Code", CASCProductCode)
                        .Parameters.AddWithValue("@CASC_Product_Quantity", CASCProductQuantity)
                        .Parameters.AddWithValue("@CASC_Product_UOM", CASCProductUOM)
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)


                        .ExecuteNonQuery()

                    End With

                    'SAVE THE ITEM CASC PRODUCT ADDITIONALS COLLECTION
                    For iLoop = 0 To Me.ItemCASCProductAdditionals.Length - 1
                        Dim itemAdditional As IItemCASCProductAdditional = New ItemCASCProductAdditionalDC
                        itemAdditional.Save(myTransaction, Me.ItemCASCProductAdditionals(iLoop))
                        itemAdditional = Nothing
                    Next
                    myTransaction.Commit()
                    myTransaction = Nothing

                    'RESET COUNTER
                    iLoop = 0


                    'CLEAR COMMAND VARIABLES
                    myCommand = Nothing

                    'CLOSE THE CONNECTION 
                    myConnection.Close()


                Catch x As SqlException

                    ' The user message comes from an XML file, keyed by database type and SQL
                    ' Server error number. A blank or whitespace result falls back to the
                    ' general text.
                    mstrErrorMessage = ""

                    'LOAD THE XML FILE TO GET THE ERROR MESSAGE
                    'MUST FORMAT MESSAGE BEFOREHAND TO REFLECT WHICH DATA OBJECT HAS THE ERROR
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(sDatabaseType, x.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item CASC Product - Database SQL General Error.  Error has been logged.", "Save Item CASC Product")
                    Else
                        MessageBox.Show("Item CASC Product - " & mstrErrorMessage, "Save Item CASC Product")
                    End If

                    ' Logging and rollback run only after the message box is closed. The
                    ' transaction stays open while the user reads it.
                    If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(x)
                    LogException(x)
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw x
                Catch ex As Exception
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw ex
                End Try

            Case "SQLite"

                'CREATE CONNECTION STRING
                Dim sConnString As String = CalnoRixRegReader.getConnString(sDatabaseType, "")
                ' SQLite uses the same "@" parameter names and the same insert as SQL Server.
                Dim myConnection As SQLiteConnection = New SQLiteConnection(sConnString)

                'CREATE TRANSACTION VARIABLE
                Dim myTransaction As SQLiteTransaction = Nothing

                Dim myCommand As SQLiteCommand = New SQLiteCommand

                Dim iLoop As Integer

                Try
                    myConnection.Open()

                    'BEGIN TRANSACTION MUST BE AFTER CONNECTION OPEN STATEMENT
                    myTransaction = myConnection.BeginTransaction()

                    With myCommand
                        'ASSIGN CONNECTION
                        .Connection = myConnection
                        .CommandTimeout = 120

                        'ADD COMMAND TEXT
                        .CommandText = "INSERT INTO TTEC_TED_ITEM_CASC_PRODUCT ( Job_Number, CR_Number, User_ID, Item_Number, Sequence_Number, CASC_Product_Code, CASC_Product_Quantity, CASC_Product_UOM, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Item_Number, @Sequence_Number, @CASC_Product_Code, @CASC_Product_Quantity, @CASC_Product_UOM, @Complete_Indicator, @Task_ID, @Time_Stamp)"

                        'ADD PARAMETERS
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Item_Number", ItemNumber)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@CASC_Product_Code", CASCProductCode)
                        .Parameters.AddWithValue("@CASC_Product_Quantity", CASCProductQuantity)
                        .Parameters.AddWithValue("@CASC_Product_UOM", CASCProductUOM)
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)


                        .ExecuteNonQuery()

                    End With

                    'SAVE THE ITEM CASC PRODUCT ADDITIONALS COLLECTION
                    For iLoop = 0 To Me.ItemCASCProductAdditionals.Length - 1
                        Dim itemAdditional As IItemCASCProductAdditional = New ItemCASCProductAdditionalDC
                        itemAdditional.Save(myTransaction, Me.ItemCASCProductAdditionals(iLoop))
                        itemAdditional = Nothing
                    Next
                    myTransaction.Commit()
                    myTransaction = Nothing

                    'RESET COUNTER
                    iLoop = 0


                    'CLEAR COMMAND VARIABLES
                    myCommand = Nothing

                    'CLOSE THE CONNECTION 
                    myConnection.Close()


                Catch x As SQLiteException
                    ' SQLite errors have no XML lookup. The library's own message text is
                    ' shown.
                    MessageBox.Show("Item CASC Product - " & x.Message, "Save Item CASC Product")

                    If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(x)
                    LogException(x)
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw x
                Catch ex As Exception
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw ex
                End Try

            Case Else
                ' Nothing is saved and nothing is thrown, so the caller cannot tell that this
                ' call failed.
                MessageBox.Show("Please check configuration.")

        End Select


    End Sub

#Region " ADO.Net Transaction "

    ''' <summary>
    ''' These overloads join a transaction the caller owns. The caller must have opened the
    ''' connection and begun the transaction. Nothing here commits, rolls back or closes; that
    ''' stays with the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(tr As MySqlTransaction, sItemCASCProduct As structItemCASCProduct) Implements IItemCASCProduct.Save

        Dim myCommand As MySqlCommand = New MySqlCommand

        'SET THE VALUES
        JobNumber = sItemCASCProduct.JobNumber
        CRNumber = sItemCASCProduct.CRNumber
        UserID = sItemCASCProduct.UserID
        ItemNumber = sItemCASCProduct.ItemNumber
        SequenceNumber = sItemCASCProduct.SequenceNumber
        CASCProductCode = sItemCASCProduct.CASCProductCode
        CASCProductQuantity = sItemCASCProduct.CASCProductQuantity
        CASCProductUOM = sItemCASCProduct.CASCProductUOM
        ItemCASCProductAdditionals = sItemCASCProduct.ItemCASCProductAdditionals
        CompleteIndicator = sItemCASCProduct.CompleteIndicator
        TaskID = sItemCASCProduct.TaskID
        TimeStamp = sItemCASCProduct.TimeStamp

        Dim iLoop As Integer

        Try
            With myCommand
                'ASSIGN CONNECTION
                .Connection = tr.Connection
                ' Enlisting the command puts the insert in the caller's unit of work. A later
                ' rollback by the caller removes this row too.
                .Transaction = tr

                'ADD COMMAND TEXT
                .CommandText = "INSERT INTO TTEC_TED_ITEM_CASC_PRODUCT ( Job_Number, CR_Number, User_ID, Item_Number, Sequence_Number, CASC_Product_Code, CASC_Product_Quantity, CASC_Product_UOM, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Item_Number, ?Sequence_Number, ?CASC_Product_Code, ?CASC_Product_Quantity, ?CASC_Product_UOM, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"

                'ADD PARAMETERS
                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Item_Number", ItemNumber)
                .Parameters.Add("?Sequence_Number", SequenceNumber)
                .Parameters.Add("?CASC_Product_Code", CASCProductCode)
                .Parameters.Add("?CASC_Product_Quantity", CASCProductQuantity)
                .Parameters.Add("?CASC_Product_UOM", CASCProductUOM)
                If CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' As in the standalone Save, the stored time is the insert moment, not
                ' sItemCASCProduct.TimeStamp.
                .Parameters.Add("?Time_Stamp", DateTime.Now)

                .ExecuteNonQuery()
            End With
        Catch x As MySqlException
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(x)
            LogException(x)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

        'SAVE THE ITEM CASC PRODUCT ADDITIONALS COLLECTION
        For iLoop = 0 To Me.ItemCASCProductAdditionals.Length - 1
            ' In this overload the additionals loop is outside the Try. Any exception from an
            ' additional goes straight to the caller, without the logging above.
            Dim itemAdditional As IItemCASCProductAdditional = New ItemCASCProductAdditionalDC
            ' The same transaction is passed down, so the additionals are committed or rolled
            ' back by whoever owns tr.
            itemAdditional.Save(tr, Me.ItemCASCProductAdditionals(iLoop))
            itemAdditional = Nothing
        Next

        'RESET COUNTER
        iLoop = 0


        'CLEAR COMMAND VARIABLES
        myCommand = Nothing


    End Sub

    <CLSCompliant(False)> _
    Public Sub Save(tr As SqlTransaction, sItemCASCProduct As structItemCASCProduct) Implements IItemCASCProduct.Save

        ' Same insert as the SQL Server branch of the standalone Save. Here the loop for the
        ' additionals is inside the Try, so their SQL errors reach this catch.
        Dim myCommand As SqlCommand = New SqlCommand

        'SET THE VALUES
        JobNumber = sItemCASCProduct.JobNumber
        CRNumber = sItemCASCProduct.CRNumber
        UserID = sItemCASCProduct.UserID
        ItemNumber = sItemCASCProduct.ItemNumber
        SequenceNumber = sItemCASCProduct.SequenceNumber
        CASCProductCode = sItemCASCProduct.CASCProductCode
        CASCProductQuantity = sItemCASCProduct.CASCProductQuantity
        CASCProductUOM = sItemCASCProduct.CASCProductUOM
        ItemCASCProductAdditionals = sItemCASCProduct.ItemCASCProductAdditionals
        CompleteIndicator = sItemCASCProduct.CompleteIndicator
        TaskID = sItemCASCProduct.TaskID
        TimeStamp = sItemCASCProduct.TimeStamp

        Dim iLoop As Integer

        Try
            With myCommand
                'ASSIGN CONNECTION
                .Connection = tr.Connection
                ' SqlClient rejects a command that runs on a connection with a pending
                ' transaction unless it is given that transaction.
                .Transaction = tr

                'ADD COMMAND TEXT
                .CommandText = "INSERT INTO TTEC_TED_ITEM_CASC_PRODUCT ( Job_Number, CR_Number, User_ID, Item_Number, Sequence_Number, CASC_Product_Code, CASC_Product_Quantity, CASC_Product_UOM, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Item_Number, @Sequence_Number, @CASC_Product_Code, @CASC_Product_Quantity, @CASC_Product_UOM, @Complete_Indicator, @Task_ID, @Time_Stamp)"

                'ADD PARAMETERS
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Item_Number", ItemNumber)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@CASC_Product_Code", CASCProductCode)
                .Parameters.AddWithValue("@CASC_Product_Quantity", CASCProductQuantity)
                .Parameters.AddWithValue("@CASC_Product_UOM", CASCProductUOM)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                .ExecuteNonQuery()
            End With

            'SAVE THE ITEM CASC PRODUCT ADDITIONALS COLLECTION
            For iLoop = 0 To Me.ItemCASCProductAdditionals.Length - 1
                Dim itemAdditional As IItemCASCProductAdditional = New ItemCASCProductAdditionalDC
                itemAdditional.Save(tr, Me.ItemCASCProductAdditionals(iLoop))
                itemAdditional = Nothing
            Next

            'RESET COUNTER
            iLoop = 0


            'CLEAR COMMAND VARIABLES
            myCommand = Nothing

        Catch x As SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(x)
            LogException(x)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    <CLSCompliant(False)> _
    Public Sub Save(tr As SQLiteTransaction, sItemCASCProduct As structItemCASCProduct) Implements IItemCASCProduct.Save

        ' Same insert as the SQLite branch of the standalone Save, run inside the caller's
        ' transaction.
        Dim myCommand As SQLiteCommand = New SQLiteCommand

        'SET THE VALUES
        JobNumber = sItemCASCProduct.JobNumber
        CRNumber = sItemCASCProduct.CRNumber
        UserID = sItemCASCProduct.UserID
        ItemNumber = sItemCASCProduct.ItemNumber
        SequenceNumber = sItemCASCProduct.SequenceNumber
        CASCProductCode = sItemCASCProduct.CASCProductCode
        CASCProductQuantity = sItemCASCProduct.CASCProductQuantity
        CASCProductUOM = sItemCASCProduct.CASCProductUOM
        ItemCASCProductAdditionals = sItemCASCProduct.ItemCASCProductAdditionals
        CompleteIndicator = sItemCASCProduct.CompleteIndicator
        TaskID = sItemCASCProduct.TaskID
        TimeStamp = sItemCASCProduct.TimeStamp

        Dim iLoop As Integer

        Try
            With myCommand
                'ASSIGN CONNECTION
                .Connection = tr.Connection
                ' The command must use the transaction's own connection and the transaction
                ' itself. The caller then decides whether this row is kept.
                .Transaction = tr

                'ADD COMMAND TEXT
                .CommandText = "INSERT INTO TTEC_TED_ITEM_CASC_PRODUCT ( Job_Number, CR_Number, User_ID, Item_Number, Sequence_Number, CASC_Product_Code, CASC_Product_Quantity, CASC_Product_UOM, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Item_Number, @Sequence_Number, @CASC_Product_Code, @CASC_Product_Quantity, @CASC_Product_UOM, @Complete_Indicator, @Task_ID, @Time_Stamp)"

                'ADD PARAMETERS
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Item_Number", ItemNumber)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@CASC_Product_Code", CASCProductCode)
                .Parameters.AddWithValue("@CASC_Product_Quantity", CASCProductQuantity)
                .Parameters.AddWithValue("@CASC_Product_UOM", CASCProductUOM)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                .ExecuteNonQuery()
            End With

            'SAVE THE ITEM CASC PRODUCT ADDITIONALS COLLECTION
            For iLoop = 0 To Me.ItemCASCProductAdditionals.Length - 1
                Dim itemAdditional As IItemCASCProductAdditional = New ItemCASCProductAdditionalDC
                itemAdditional.Save(tr, Me.ItemCASCProductAdditionals(iLoop))
                itemAdditional = Nothing
            Next

            'RESET COUNTER
            iLoop = 0


            'CLEAR COMMAND VARIABLES
            myCommand = Nothing
        Catch x As SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(x)
            LogException(x)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub


#End Region

End Class
