#Region "Imports"

Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports Business.Rules.Base.Attributes
Imports CalnoRix.Utilities
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Constants

#End Region

Partial Public Class CustomsProcedureCodeLinkHSDC
    Inherits MarshalByRefObject
    Implements ICustomsProcedureCodeLinkHS

#Region "Variable Declarations"

#End Region

#Region "Method Declarations"

#Region "Public Methods"

    ''' <summary>
    ''' Returns one procedure code with its processing-code children. When no row matches, every
    ''' field keeps its default value and CustomsProcessingCodeLinkHS is Nothing.
    ''' </summary>
    Public Function LoadRecordByCustomsProcedureCode(ByVal strCustomsProcedureCode As String) As structCustomsProcedureCodeLinkHS Implements ICustomsProcedureCodeLinkHS.LoadRecordByCustomsProcedureCode

        Dim strConnString As String = ""
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        Dim objstructCustomsProcedureCodeLinkHS As New structCustomsProcedureCodeLinkHS

        Dim dsCustomsProcedureCodeLinkHS As New DataSet
        Dim drRowCustomsProcedureCodeLinkHS As DataRow

        ' Only the exact strings "SQLEXPRESS" and "SQLite" select a query. Any other value shows a
        ' message and runs no query.
        Select Case strDatabaseType
            Case "SQLEXPRESS"
                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim Conn As New SqlConnection(strConnString)
                Dim Comm As New SqlCommand
                Dim sda As New SqlDataAdapter(Comm)
                Dim SqlEx As SqlException

                Try
                    Conn.Open()

                    With Comm
                        .Connection = Conn
                        ' Timeout is in seconds. A lookup slower than two minutes raises the
                        ' database exception handled below.
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so rows being written at
                        ' the same time may be seen. SQLite has no such hint, which is why its
                        ' branch has its own query text.
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS WITH(NOLOCK) WHERE (CustomsProcedureCode = @CustomsProcedureCode)"
                        ' The value goes in as a parameter, so a code containing quotes cannot
                        ' alter the statement.
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                    End With

                    sda.Fill(dsCustomsProcedureCodeLinkHS)
                    Comm = Nothing
                    Conn.Close()
                Catch SqlEx
                    mstrErrorMessage = ""
                    ' The message text is looked up by the SQL Server error number. An empty
                    ' result falls back to the general message below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CustomsProcedureCode Link HS - Database SQL General Error.  Error has been logged.", "Load CustomsProcedureCode Link HS")
                    Else
                        MessageBox.Show("CustomsProcedureCode Link HS - " & mstrErrorMessage, "Load CustomsProcedureCode Link HS")
                    End If
                    ' The no-prompt log is written only when the user is a Windows administrator.
                    ' ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SqlEx)
                    ' The SqlException is handled here and not rethrown, so the method goes on and
                    ' returns whatever the DataSet holds.
                    ErrorDatabase.LogException(SqlEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    Conn.Dispose()
                End Try

            Case "SQLite"
                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim Conn As New SQLiteConnection(strConnString)
                Dim comm As New SQLiteCommand
                Dim sda As New SQLiteDataAdapter(comm)
                Dim sqlEx As SQLiteException

                Try
                    Conn.Open()

                    With comm
                        .Connection = Conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS WHERE (CustomsProcedureCode = @CustomsProcedureCode)"
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                    End With

                    sda.Fill(dsCustomsProcedureCodeLinkHS)
                    comm = Nothing
                    Conn.Close()
                Catch sqlEx
                    MessageBox.Show("CustomsProcedureCode Link HS - " & sqlEx.Message, "Load CustomsProcedureCode Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    ErrorDatabase.LogException(sqlEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    Conn.Dispose()
                End Try

            ' No query runs here, so the DataSet below is left without a table.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        If dsCustomsProcedureCodeLinkHS.Tables.Count > 0 AndAlso dsCustomsProcedureCodeLinkHS.Tables(0).Rows.Count > 0 Then
            ' Only the first matching row is used, and any further rows with the same key are
            ' ignored.
            drRowCustomsProcedureCodeLinkHS = dsCustomsProcedureCodeLinkHS.Tables(0).Rows(0)
            ' Only the four key text fields are trimmed. The release numbers and ReferenceID keep
            ' their stored padding, and Convert.ToString turns DBNull into an empty string.
            objstructCustomsProcedureCodeLinkHS.InhouseShortCode = Convert.ToString(drRowCustomsProcedureCodeLinkHS.Item("Inhouse_Short_Code")).Trim
            objstructCustomsProcedureCodeLinkHS.AdditionalProcedureCode = Convert.ToString(drRowCustomsProcedureCodeLinkHS.Item("AdditionalProcedureCode")).Trim
            objstructCustomsProcedureCodeLinkHS.CustomsProcedureCode = Convert.ToString(drRowCustomsProcedureCodeLinkHS.Item("CustomsProcedureCode")).Trim
            objstructCustomsProcedureCodeLinkHS.Description = Convert.ToString(drRowCustomsProcedureCodeLinkHS.Item("Description")).Trim
            objstructCustomsProcedureCodeLinkHS.ReleaseNumber = Convert.ToString(drRowCustomsProcedureCodeLinkHS.Item("ReleaseNumber"))
            ' Convert.ToDateTime throws on DBNull, so a NULL date is stored as
            ' CalnoRixConstant.MinDate. Callers test against that value to tell "no date" apart.
            If IsDBNull(drRowCustomsProcedureCodeLinkHS.Item("ReleaseDate")) = True Then
                objstructCustomsProcedureCodeLinkHS.ReleaseDate = CalnoRixConstant.MinDate
            Else
                objstructCustomsProcedureCodeLinkHS.ReleaseDate = Convert.ToDateTime(drRowCustomsProcedureCodeLinkHS.Item("ReleaseDate"))
            End If
            objstructCustomsProcedureCodeLinkHS.PreviousReleaseNumber = Convert.ToString(drRowCustomsProcedureCodeLinkHS.Item("PreviousReleaseNumber"))
            If IsDBNull(drRowCustomsProcedureCodeLinkHS.Item("PreviousReleaseDate")) = True Then
                objstructCustomsProcedureCodeLinkHS.PreviousReleaseDate = CalnoRixConstant.MinDate
            Else
                objstructCustomsProcedureCodeLinkHS.PreviousReleaseDate = Convert.ToDateTime(drRowCustomsProcedureCodeLinkHS.Item("PreviousReleaseDate"))
            End If
            objstructCustomsProcedureCodeLinkHS.ReferenceID = Convert.ToString(drRowCustomsProcedureCodeLinkHS.Item("ReferenceID"))
            If IsDBNull(drRowCustomsProcedureCodeLinkHS.Item("EffectiveDate")) = True Then
                objstructCustomsProcedureCodeLinkHS.EffectiveDate = CalnoRixConstant.MinDate
            Else
                objstructCustomsProcedureCodeLinkHS.EffectiveDate = Convert.ToDateTime(drRowCustomsProcedureCodeLinkHS.Item("EffectiveDate"))
            End If
            If IsDBNull(drRowCustomsProcedureCodeLinkHS.Item("ExpiryDate")) = True Then
                objstructCustomsProcedureCodeLinkHS.ExpiryDate = CalnoRixConstant.MinDate
            Else
                objstructCustomsProcedureCodeLinkHS.ExpiryDate = Convert.ToDateTime(drRowCustomsProcedureCodeLinkHS.Item("ExpiryDate"))
            End If

            Dim dsChild As DataSet
            Dim drChildRow As DataRow
            Dim intLoopCounter As Integer
            Dim objstructCustomsProcessingCodeLinkHSChild As ICustomsProcessingCodeLinkHS

            dsChild = Nothing
            intLoopCounter = 0
            ' The child rows come from the processing-code class through its interface and are
            ' copied into plain structs, so the returned record does not depend on that object.
            objstructCustomsProcessingCodeLinkHSChild = New CustomsProcessingCodeLinkHSDC
            dsChild = objstructCustomsProcessingCodeLinkHSChild.LoadProxyByInhouseShortCode(objstructCustomsProcedureCodeLinkHS.InhouseShortCode)
            objstructCustomsProcessingCodeLinkHSChild = Nothing
            If dsChild.Tables(0).Rows.Count <> 0 Then
                ' The array is sized only when child rows exist. With none it stays Nothing rather
                ' than an empty array, and the loop below does not run.
                ReDim objstructCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(dsChild.Tables(0).Rows.Count - 1)
            End If

            intLoopCounter = 0

            For Each drChildRow In dsChild.Tables(0).Rows
                objstructCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(intLoopCounter).InhouseShortCode = Convert.ToString(drChildRow.Item("Inhouse_Short_Code"))
                objstructCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(intLoopCounter).CustomsProcedureCode = Convert.ToString(drChildRow.Item("CustomsProcedureCode"))
                ' Sequence_Number has no DBNull check, and Convert.ToInt32 throws on DBNull, so
                ' every child row must carry a value.
                objstructCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(intLoopCounter).SequenceNumber = Convert.ToInt32(drChildRow.Item("Sequence_Number"))
                objstructCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(intLoopCounter).ProcessingCodeOne = Convert.ToString(drChildRow.Item("Processing_Code_One"))
                objstructCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(intLoopCounter).ProcessingCodeTwo = Convert.ToString(drChildRow.Item("Processing_Code_Two"))
                objstructCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(intLoopCounter).ProcessingCodeThree = Convert.ToString(drChildRow.Item("Processing_Code_Three"))
                ' A child timestamp that is NULL also becomes MinDate, matching the parent fields.
                If IsDBNull(drChildRow.Item("Time_Stamp")) = True Then
                    objstructCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(intLoopCounter).TimeStamp = CalnoRixConstant.MinDate
                Else
                    objstructCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(intLoopCounter).TimeStamp = Convert.ToDateTime(drChildRow.Item("Time_Stamp"))
                End If
                intLoopCounter += 1
            Next

            dsChild = Nothing

            ' The parent Time_Stamp follows the same NULL-to-MinDate rule as the other dates.
            If IsDBNull(drRowCustomsProcedureCodeLinkHS.Item("Time_Stamp")) = True Then
                objstructCustomsProcedureCodeLinkHS.TimeStamp = CalnoRixConstant.MinDate
            Else
                objstructCustomsProcedureCodeLinkHS.TimeStamp = Convert.ToDateTime(drRowCustomsProcedureCodeLinkHS.Item("Time_Stamp"))
            End If

            drRowCustomsProcedureCodeLinkHS = Nothing
        End If

        dsCustomsProcedureCodeLinkHS = Nothing

        Return objstructCustomsProcedureCodeLinkHS
    End Function

    ''' <summary>
    ''' Same as the load by customs procedure code, but matches on Inhouse_Short_Code. The children
    ''' are loaded with the same short code.
    ''' </summary>
    Public Function LoadRecordByInHouseShortCode(ByVal strInhouseShortCode As String) As structCustomsProcedureCodeLinkHS Implements ICustomsProcedureCodeLinkHS.LoadRecordByInHouseShortCode
        Dim strConnString As String = ""
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        Dim objstructCustomsProcedureCodeLinkHS As New structCustomsProcedureCodeLinkHS

        Dim dsCustomsProcedureCodeLinkHS As New DataSet
        Dim drRowCustomsProcedureCodeLinkHS As DataRow

        Select Case strDatabaseType
            Case "SQLEXPRESS"
                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim Conn As New SqlConnection(strConnString)
                Dim Comm As New SqlCommand
                Dim sda As New SqlDataAdapter(Comm)
                Dim SqlEx As SqlException

                Try
                    Conn.Open()

                    With Comm
                        .Connection = Conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS WITH(NOLOCK) WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With

                    sda.Fill(dsCustomsProcedureCodeLinkHS)
                    Comm = Nothing
                    Conn.Close()
                Catch SqlEx
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CustomsProcedureCode Link HS - Database SQL General Error.  Error has been logged.", "Load CustomsProcedureCode Link HS")
                    Else
                        MessageBox.Show("CustomsProcedureCode Link HS - " & mstrErrorMessage, "Load CustomsProcedureCode Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SqlEx)
                    ErrorDatabase.LogException(SqlEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    Conn.Dispose()
                End Try

            Case "SQLite"
                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim Conn As New SQLiteConnection(strConnString)
                Dim comm As New SQLiteCommand
                Dim sda As New SQLiteDataAdapter(comm)
                Dim sqlEx As SQLiteException

                Try
                    Conn.Open()

                    With comm
                        .Connection = Conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With

                    sda.Fill(dsCustomsProcedureCodeLinkHS)
                    comm = Nothing
                    Conn.Close()
                Catch sqlEx
                    MessageBox.Show("CustomsProcedureCode Link HS - " & sqlEx.Message, "Load CustomsProcedureCode Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    ErrorDatabase.LogException(sqlEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    Conn.Dispose()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        If dsCustomsProcedureCodeLinkHS.Tables.Count > 0 AndAlso dsCustomsProcedureCodeLinkHS.Tables(0).Rows.Count > 0 Then
            drRowCustomsProcedureCodeLinkHS = dsCustomsProcedureCodeLinkHS.Tables(0).Rows(0)
            objstructCustomsProcedureCodeLinkHS.InhouseShortCode = Convert.ToString(drRowCustomsProcedureCodeLinkHS.Item("Inhouse_Short_Code")).Trim
            objstructCustomsProcedureCodeLinkHS.AdditionalProcedureCode = Convert.ToString(drRowCustomsProcedureCodeLinkHS.Item("AdditionalProcedureCode")).Trim
            objstructCustomsProcedureCodeLinkHS.CustomsProcedureCode = Convert.ToString(drRowCustomsProcedureCodeLinkHS.Item("CustomsProcedureCode")).Trim
            objstructCustomsProcedureCodeLinkHS.Description = Convert.ToString(drRowCustomsProcedureCodeLinkHS.Item("Description")).Trim
            objstructCustomsProcedureCodeLinkHS.ReleaseNumber = Convert.ToString(drRowCustomsProcedureCodeLinkHS.Item("ReleaseNumber"))
            If IsDBNull(drRowCustomsProcedureCodeLinkHS.Item("ReleaseDate")) = True Then
                objstructCustomsProcedureCodeLinkHS.ReleaseDate = CalnoRixConstant.MinDate
            Else
                objstructCustomsProcedureCodeLinkHS.ReleaseDate = Convert.ToDateTime(drRowCustomsProcedureCodeLinkHS.Item("ReleaseDate"))
            End If
            objstructCustomsProcedureCodeLinkHS.PreviousReleaseNumber = Convert.ToString(drRowCustomsProcedureCodeLinkHS.Item("PreviousReleaseNumber"))
            If IsDBNull(drRowCustomsProcedureCodeLinkHS.Item("PreviousReleaseDate")) = True Then
                objstructCustomsProcedureCodeLinkHS.PreviousReleaseDate = CalnoRixConstant.MinDate
            Else
                objstructCustomsProcedureCodeLinkHS.PreviousReleaseDate = Convert.ToDateTime(drRowCustomsProcedureCodeLinkHS.Item("PreviousReleaseDate"))
            End If
            objstructCustomsProcedureCodeLinkHS.ReferenceID = Convert.ToString(drRowCustomsProcedureCodeLinkHS.Item("ReferenceID"))
            If IsDBNull(drRowCustomsProcedureCodeLinkHS.Item("EffectiveDate")) = True Then
                objstructCustomsProcedureCodeLinkHS.EffectiveDate = CalnoRixConstant.MinDate
            Else
                objstructCustomsProcedureCodeLinkHS.EffectiveDate = Convert.ToDateTime(drRowCustomsProcedureCodeLinkHS.Item("EffectiveDate"))
            End If
            If IsDBNull(drRowCustomsProcedureCodeLinkHS.Item("ExpiryDate")) = True Then
                objstructCustomsProcedureCodeLinkHS.ExpiryDate = CalnoRixConstant.MinDate
            Else
                objstructCustomsProcedureCodeLinkHS.ExpiryDate = Convert.ToDateTime(drRowCustomsProcedureCodeLinkHS.Item("ExpiryDate"))
            End If

            Dim dsChild As DataSet
            Dim drChildRow As DataRow
            Dim intLoopCounter As Integer
            Dim objstructCustomsProcessingCodeLinkHSChild As ICustomsProcessingCodeLinkHS

            dsChild = Nothing
            intLoopCounter = 0
            objstructCustomsProcessingCodeLinkHSChild = New CustomsProcessingCodeLinkHSDC
            dsChild = objstructCustomsProcessingCodeLinkHSChild.LoadProxyByInhouseShortCode(strInhouseShortCode)
            objstructCustomsProcessingCodeLinkHSChild = Nothing
            If dsChild.Tables(0).Rows.Count <> 0 Then
                ReDim objstructCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(dsChild.Tables(0).Rows.Count - 1)
            End If

            intLoopCounter = 0

            For Each drChildRow In dsChild.Tables(0).Rows
                objstructCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(intLoopCounter).InhouseShortCode = Convert.ToString(drChildRow.Item("Inhouse_Short_Code"))
                objstructCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(intLoopCounter).CustomsProcedureCode = Convert.ToString(drChildRow.Item("CustomsProcedureCode"))
                objstructCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(intLoopCounter).SequenceNumber = Convert.ToInt32(drChildRow.Item("Sequence_Number"))
                objstructCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(intLoopCounter).ProcessingCodeOne = Convert.ToString(drChildRow.Item("Processing_Code_One"))
                objstructCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(intLoopCounter).ProcessingCodeTwo = Convert.ToString(drChildRow.Item("Processing_Code_Two"))
                objstructCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(intLoopCounter).ProcessingCodeThree = Convert.ToString(drChildRow.Item("Processing_Code_Three"))
                If IsDBNull(drChildRow.Item("Time_Stamp")) = True Then
                    objstructCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(intLoopCounter).TimeStamp = CalnoRixConstant.MinDate
                Else
                    objstructCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(intLoopCounter).TimeStamp = Convert.ToDateTime(drChildRow.Item("Time_Stamp"))
                End If
                intLoopCounter += 1
            Next

            dsChild = Nothing

            If IsDBNull(drRowCustomsProcedureCodeLinkHS.Item("Time_Stamp")) = True Then
                objstructCustomsProcedureCodeLinkHS.TimeStamp = CalnoRixConstant.MinDate
            Else
                objstructCustomsProcedureCodeLinkHS.TimeStamp = Convert.ToDateTime(drRowCustomsProcedureCodeLinkHS.Item("Time_Stamp"))
            End If

            drRowCustomsProcedureCodeLinkHS = Nothing
        End If

        dsCustomsProcedureCodeLinkHS = Nothing

        Return objstructCustomsProcedureCodeLinkHS
    End Function

    ''' <summary>
    ''' Returns one row per distinct combination of short code, procedure code, additional code and
    ''' description, ordered by short code, for use in selection lists.
    ''' </summary>
    Public Function LoadCustomsProcedureCode() As System.Data.DataSet Implements TradEConnectShared.Interfaces.ICustomsProcedureCodeLinkHS.LoadCustomsProcedureCode

        Dim strConnString As String = ""
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsCustomsProcedureCode As New DataSet

        Select Case strDatabaseType
            Case "SQLEXPRESS"
                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim Conn As New SqlConnection(strConnString)
                Dim Comm As New SqlCommand
                Dim sda As New SqlDataAdapter(Comm)
                Dim SqlEx As SqlException

                Try
                    Conn.Open()

                    With Comm
                        .Connection = Conn
                        .CommandTimeout = 120
                        ' Pieces are joined with '|', e.g. "IM1", "4000", "000", "Free
                        ' circulation" gives "IM1|4000|000|Free circulation". With '+', a NULL in
                        ' any of the four columns makes the whole list entry NULL. A '|' inside
                        ' Description adds extra fields for any caller that splits on it.
                        .CommandText = "SELECT CustomsProcedureCode, Inhouse_Short_Code + '|' + CustomsProcedureCode + '|' + AdditionalProcedureCode + '|' + Description as CustomsProcedureShortCode_List FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS WITH(NOLOCK) GROUP BY Inhouse_Short_Code,CustomsProcedureCode,AdditionalProcedureCode,Description ORDER BY Inhouse_Short_Code ASC"
                    End With

                    sda.Fill(dsCustomsProcedureCode)
                    Comm = Nothing
                    Conn.Close()
                Catch SqlEx
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CustomsProcedureCode Link HS - Database SQL General Error.  Error has been logged.", "Load CustomsProcedureCode Link HS")
                    Else
                        MessageBox.Show("CustomsProcedureCode Link HS - " & mstrErrorMessage, "Load CustomsProcedureCode Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SqlEx)
                    ErrorDatabase.LogException(SqlEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    Conn.Dispose()
                End Try

            Case "SQLite"
                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim Conn As New SQLiteConnection(strConnString)
                Dim comm As New SQLiteCommand
                Dim sda As New SQLiteDataAdapter(comm)
                Dim sqlEx As SQLiteException

                Try
                    Conn.Open()

                    With comm
                        .Connection = Conn
                        .CommandTimeout = 120
                        ' SQLite joins strings with || and not +, which it treats as numeric
                        ' addition, so this text cannot be shared with the SQL Server branch. A
                        ' NULL part also makes the whole entry NULL here.
                        .CommandText = "SELECT CustomsProcedureCode, Inhouse_Short_Code || '|' || CustomsProcedureCode || '|' || AdditionalProcedureCode || '|' || Description as CustomsProcedureShortCode_List FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS GROUP BY Inhouse_Short_Code,CustomsProcedureCode,AdditionalProcedureCode,Description ORDER BY Inhouse_Short_Code ASC"
                    End With

                    sda.Fill(dsCustomsProcedureCode)
                    comm = Nothing
                    Conn.Close()
                Catch sqlEx
                    MessageBox.Show("CustomsProcedureCode Link HS - " & sqlEx.Message, "Load CustomsProcedureCode Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    ErrorDatabase.LogException(sqlEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    Conn.Dispose()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
                ' An unknown database type returns Nothing. A caught database error returns the
                ' empty DataSet instead, so callers must handle both.
                dsCustomsProcedureCode = Nothing
        End Select

        Return dsCustomsProcedureCode
    End Function
#End Region

#End Region
End Class
