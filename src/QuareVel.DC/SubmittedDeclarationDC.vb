' Holds one submitted declaration's header values and searches stored trade messages for
' declarations that match a set of filters. Every property is a plain backing field whose setter
' records any exception in a shared BusinessErrors collection instead of throwing; LoadProxy
' neither reads nor writes these fields. LoadProxy asks getDatabaseType which engine is
' configured, then builds one parameterised SELECT for SQL Server Express or SQLite with the same
' optional filters, fills a DataSet and returns it. Database errors are shown in a message box and
' logged rather than thrown, while any other exception is rethrown after the connection is closed.
Imports QuareVel.Shared.Interfaces
Imports Business.Rules.Base
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms

''' <summary>
''' Inheriting MarshalByRefObject lets callers in another application domain reach an instance
''' through a remoting proxy, so each call runs where the object was created rather than on a copy.
''' </summary>
Public Class SubmittedDeclarationDC
    Inherits System.MarshalByRefObject
    Implements ISubmittedDeclaration
#Region "Declaration"
    ''' <summary>
    ''' LoadProxy fills this only in its SQL Server error path, with the text looked up for the
    ''' SqlException number; it is cleared before each lookup so an earlier message never leaks into
    ''' a later one.
    ''' </summary>
    Private mstrErrorMessage As String = ""  'database error message
    ''' <summary>
    ''' Created with the instance and shared by every property setter; each failed assignment adds
    ''' one entry under a display label, so one instance can collect several errors.
    ''' </summary>
    Private mobjBusErr As New BusinessErrors
    Private mobjVal As Validation

    ''' <summary>
    ''' JobNumber and UserID are declared Private, and the fields below use Dim; at class level Dim
    ''' is also Private, so all of these fields have the same access.
    ''' </summary>
    Private mstrJobNumber As String
    Private mstrUserID As String
    Dim mstrPermitNumber As String
    Dim mdtePermitApprovalDate As Date
    Dim mstrPreviousPermitNumber As String
    Dim mstrImporterName1 As String
    Dim mstrImporterName2 As String
    Dim mstrImporterName3 As String
    Dim mstrExporterName1 As String
    Dim mstrExporterName2 As String
    Dim mstrExporterName3 As String
    Dim mstrInCarrierName1 As String
    Dim mstrInCarrierName2 As String
    Dim mstrInCarrierName3 As String
    Dim mstrOutCarrierName1 As String
    Dim mstrOutCarrierName2 As String
    Dim mstrOutCarrierName3 As String
    Dim mstrInVesselFlightNumber As String
    Dim mstrCountryOfOrigin As String
    Dim mstrPortOfLoading As String
    Dim mstrInTransportMAWBOBL As String
    Dim mstrInItemMAWBOBL As String
    Dim mstrInItemHAWBHBL As String
    Dim mstrOutVesselFlightNumber As String
    Dim mstrCountryOfDestination As String
    Dim mstrPortOfDischarge As String
    Dim mstrOutTransportMAWBOBL As String
    Dim mstrOutItemMAWBOBL As String
    Dim mstrOutItemHAWBHBL As String
    ''' <summary>
    ''' The amount fields start at 0 and are never derived from one another in this class; each
    ''' holds exactly what was last assigned to it.
    ''' </summary>
    Dim mdblCustomsDutyAmount As Double
    Dim mdblExciseDutyAmount As Double
    Dim mdblTotalCIFFOB As Double
    Dim mdblTotalGST As Double
    Dim mdblTotalAmountPayable As Double
    Dim mintTotalNumberOfItems As Integer
    ''' <summary>
    ''' The rate is an Integer because the interface property is, so it holds only whole numbers;
    ''' any fraction the caller had is lost in conversion before the setter runs.
    ''' </summary>
    Dim mintGSTRate As Integer

    ''' <summary>
    ''' Each setter in this region follows the same pattern: assign the field inside Try, and if
    ''' anything throws, add the label and the exception message to mobjBusErr and leave the field
    ''' at its previous value, so callers check the error collection rather than catching
    ''' exceptions.
    ''' </summary>
    Property JobNumber() As String Implements ISubmittedDeclaration.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' The label passed to mobjBusErr below is the text a user sees for this field; labels
            ' do not always match the property name, for example "InCarrier Name 1".
            Try
                mstrJobNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property
    Property UserID() As String Implements ISubmittedDeclaration.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            Try
                mstrUserID = Value
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property
    Property PermitNumber() As String Implements ISubmittedDeclaration.PermitNumber
        Get
            Return mstrPermitNumber
        End Get
        Set(ByVal Value As String)
            Try
                mstrPermitNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Permit Number", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Until set, this holds the default Date value; LoadProxy compares its own date arguments
    ''' against MinDate rather than against this field.
    ''' </summary>
    Property PermitApprovalDate() As Date Implements ISubmittedDeclaration.PermitApprovalDate
        Get
            Return mdtePermitApprovalDate
        End Get
        Set(ByVal Value As Date)
            Try
                mdtePermitApprovalDate = Value
            Catch ex As Exception
                mobjBusErr.Add("Permit Approval Date", ex.Message)
            End Try
        End Set
    End Property
    Property PreviousPermitNumber() As String Implements ISubmittedDeclaration.PreviousPermitNumber
        Get
            Return mstrPreviousPermitNumber
        End Get
        Set(ByVal Value As String)
            Try
                mstrPreviousPermitNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Previous Permit Number", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Importer, exporter and both carrier names are each split into three separate numbered
    ''' fields; nothing here joins them or requires that the later ones be filled.
    ''' </summary>
    Property ImporterName1() As String Implements ISubmittedDeclaration.ImporterName1
        Get
            Return mstrImporterName1
        End Get
        Set(ByVal Value As String)
            Try
                mstrImporterName1 = Value
            Catch ex As Exception
                mobjBusErr.Add("Importer Name 1", ex.Message)
            End Try
        End Set
    End Property
    Property ImporterName2() As String Implements ISubmittedDeclaration.ImporterName2
        Get
            Return mstrImporterName2
        End Get
        Set(ByVal Value As String)
            Try
                mstrImporterName2 = Value
            Catch ex As Exception
                mobjBusErr.Add("Importer Name 2", ex.Message)
            End Try
        End Set
    End Property
    Property ImporterName3() As String Implements ISubmittedDeclaration.ImporterName3
        Get
            Return mstrImporterName3
        End Get
        Set(ByVal Value As String)
            Try
                mstrImporterName3 = Value
            Catch ex As Exception
                mobjBusErr.Add("Importer Name 3", ex.Message)
            End Try
        End Set
    End Property
    Property ExporterName1() As String Implements ISubmittedDeclaration.ExporterName1
        Get
            Return mstrExporterName1
        End Get
        Set(ByVal Value As String)
            Try
                mstrExporterName1 = Value
            Catch ex As Exception
                mobjBusErr.Add("Exporter Name 1", ex.Message)
            End Try
        End Set
    End Property
    Property ExporterName2() As String Implements ISubmittedDeclaration.ExporterName2
        Get
            Return mstrExporterName2
        End Get
        Set(ByVal Value As String)
            Try
                mstrExporterName2 = Value
            Catch ex As Exception
                mobjBusErr.Add("Exporter Name 2", ex.Message)
            End Try
        End Set
    End Property
    Property ExporterName3() As String Implements ISubmittedDeclaration.ExporterName3
        Get
            Return mstrExporterName3
        End Get
        Set(ByVal Value As String)
            Try
                mstrExporterName3 = Value
            Catch ex As Exception
                mobjBusErr.Add("Exporter Name 3", ex.Message)
            End Try
        End Set
    End Property
    Property InCarrierName1() As String Implements ISubmittedDeclaration.InCarrierName1
        Get
            Return mstrInCarrierName1
        End Get
        Set(ByVal Value As String)
            Try
                mstrInCarrierName1 = Value
            Catch ex As Exception
                mobjBusErr.Add("InCarrier Name 1", ex.Message)
            End Try
        End Set
    End Property
    Property InCarrierName2() As String Implements ISubmittedDeclaration.InCarrierName2
        Get
            Return mstrInCarrierName2
        End Get
        Set(ByVal Value As String)
            Try
                mstrInCarrierName2 = Value
            Catch ex As Exception
                mobjBusErr.Add("InCarrier Name 2", ex.Message)
            End Try
        End Set
    End Property
    Property InCarrierName3() As String Implements ISubmittedDeclaration.InCarrierName3
        Get
            Return mstrInCarrierName3
        End Get
        Set(ByVal Value As String)
            Try
                mstrInCarrierName3 = Value
            Catch ex As Exception
                mobjBusErr.Add("InCarrier Name 3", ex.Message)
            End Try
        End Set
    End Property
    Property OutCarrierName1() As String Implements ISubmittedDeclaration.OutCarrierName1
        Get
            Return mstrOutCarrierName1
        End Get
        Set(ByVal Value As String)
            Try
                mstrOutCarrierName1 = Value
            Catch ex As Exception
                mobjBusErr.Add("OutCarrier Name 1", ex.Message)
            End Try
        End Set
    End Property
    Property OutCarrierName2() As String Implements ISubmittedDeclaration.OutCarrierName2
        Get
            Return mstrOutCarrierName2
        End Get
        Set(ByVal Value As String)
            Try
                mstrOutCarrierName2 = Value
            Catch ex As Exception
                mobjBusErr.Add("OutCarrier Name 2", ex.Message)
            End Try
        End Set
    End Property
    Property OutCarrierName3() As String Implements ISubmittedDeclaration.OutCarrierName3
        Get
            Return mstrOutCarrierName3
        End Get
        Set(ByVal Value As String)
            Try
                mstrOutCarrierName3 = Value
            Catch ex As Exception
                mobjBusErr.Add("OutCarrier Name 3", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' The In and Out groups that follow mirror each other: vessel or flight number, country, port
    ''' and three transport references for each direction.
    ''' </summary>
    Property InVesselFlightNumber() As String Implements ISubmittedDeclaration.InVesselFlightNumber
        Get
            Return mstrInVesselFlightNumber
        End Get
        Set(ByVal Value As String)
            Try
                mstrInVesselFlightNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("In Vessel Flight No", ex.Message)
            End Try
        End Set
    End Property
    Property CountryOfOrigin() As String Implements ISubmittedDeclaration.CountryOfOrigin
        Get
            Return mstrCountryOfOrigin
        End Get
        Set(ByVal Value As String)
            Try
                mstrCountryOfOrigin = Value
            Catch ex As Exception
                mobjBusErr.Add("Country Of Origin", ex.Message)
            End Try
        End Set
    End Property
    Property PortOfLoading() As String Implements ISubmittedDeclaration.PortOfLoading
        Get
            Return mstrPortOfLoading
        End Get
        Set(ByVal Value As String)
            Try
                mstrPortOfLoading = Value
            Catch ex As Exception
                mobjBusErr.Add("Port Of Loading", ex.Message)
            End Try
        End Set
    End Property
    Property InTransportMAWBOBL() As String Implements ISubmittedDeclaration.InTransportMAWBOBL
        Get
            Return mstrInTransportMAWBOBL
        End Get
        Set(ByVal Value As String)
            Try
                mstrInTransportMAWBOBL = Value
            Catch ex As Exception
                mobjBusErr.Add("InTransport MAWB OBL", ex.Message)
            End Try
        End Set
    End Property
    Property InItemMAWBOBL() As String Implements ISubmittedDeclaration.InItemMAWBOBL
        Get
            Return mstrInItemMAWBOBL
        End Get
        Set(ByVal Value As String)
            Try
                mstrInItemMAWBOBL = Value
            Catch ex As Exception
                mobjBusErr.Add("InItem MAWB OBL", ex.Message)
            End Try
        End Set
    End Property
    Property InItemHAWBHBL() As String Implements ISubmittedDeclaration.InItemHAWBHBL
        Get
            Return mstrInItemHAWBHBL
        End Get
        Set(ByVal Value As String)
            Try
                mstrInItemHAWBHBL = Value
            Catch ex As Exception
                mobjBusErr.Add("InItem HAWB HBL", ex.Message)
            End Try
        End Set
    End Property
    Property OutVesselFlightNumber() As String Implements ISubmittedDeclaration.OutVesselFlightNumber
        Get
            Return mstrOutVesselFlightNumber
        End Get
        Set(ByVal Value As String)
            Try
                mstrOutVesselFlightNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Out Vessel Flight Number", ex.Message)
            End Try
        End Set
    End Property
    Property CountryOfDestination() As String Implements ISubmittedDeclaration.CountryOfDestination
        Get
            Return mstrCountryOfDestination
        End Get
        Set(ByVal Value As String)
            Try
                mstrCountryOfDestination = Value
            Catch ex As Exception
                mobjBusErr.Add("Country Of Destination", ex.Message)
            End Try
        End Set
    End Property
    Property PortOfDischarge() As String Implements ISubmittedDeclaration.PortOfDischarge
        Get
            Return mstrPortOfDischarge
        End Get
        Set(ByVal Value As String)
            Try
                mstrPortOfDischarge = Value
            Catch ex As Exception
                mobjBusErr.Add("Port of Discharge", ex.Message)
            End Try
        End Set
    End Property
    Property OutTransportMAWBOBL() As String Implements ISubmittedDeclaration.OutTransportMAWBOBL
        Get
            Return mstrOutTransportMAWBOBL
        End Get
        Set(ByVal Value As String)
            Try
                mstrOutTransportMAWBOBL = Value
            Catch ex As Exception
                mobjBusErr.Add("OutTransport MAWB OBL", ex.Message)
            End Try
        End Set
    End Property
    Property OutItemMAWBOBL() As String Implements ISubmittedDeclaration.OutItemMAWBOBL
        Get
            Return mstrOutItemMAWBOBL
        End Get
        Set(ByVal Value As String)
            Try
                mstrOutItemMAWBOBL = Value
            Catch ex As Exception
                mobjBusErr.Add("OutItem MAWB OBL", ex.Message)
            End Try
        End Set
    End Property
    Property OutItemHAWBHBL() As String Implements ISubmittedDeclaration.OutItemHAWBHBL
        Get
            Return mstrOutItemHAWBHBL
        End Get
        Set(ByVal Value As String)
            Try
                mstrOutItemHAWBHBL = Value
            Catch ex As Exception
                mobjBusErr.Add("OutItem HAWB HBL", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' The duty, GST and payable totals are not checked against each other here; a
    ''' TotalAmountPayable that differs from the sum of the other amounts is stored as given.
    ''' </summary>
    Property CustomsDutyAmount() As Double Implements ISubmittedDeclaration.CustomsDutyAmount
        Get
            Return mdblCustomsDutyAmount
        End Get
        Set(ByVal Value As Double)
            Try
                mdblCustomsDutyAmount = Value
            Catch ex As Exception
                mobjBusErr.Add("Customs Duty Amount", ex.Message)
            End Try
        End Set
    End Property
    Property ExciseDutyAmount() As Double Implements ISubmittedDeclaration.ExciseDutyAmount
        Get
            Return mdblExciseDutyAmount
        End Get
        Set(ByVal Value As Double)
            Try
                mdblExciseDutyAmount = Value
            Catch ex As Exception
                mobjBusErr.Add("Excise Duty Amount", ex.Message)
            End Try
        End Set
    End Property
    Property TotalCIFFOB() As Double Implements ISubmittedDeclaration.TotalCIFFOB
        Get
            Return mdblTotalCIFFOB
        End Get
        Set(ByVal Value As Double)
            Try
                mdblTotalCIFFOB = Value
            Catch ex As Exception
                mobjBusErr.Add("Total CIF/FOB", ex.Message)
            End Try
        End Set
    End Property
    Property TotalGST() As Double Implements ISubmittedDeclaration.TotalGST
        Get
            Return mdblTotalGST
        End Get
        Set(ByVal Value As Double)
            Try
                mdblTotalGST = Value
            Catch ex As Exception
                mobjBusErr.Add("Total GST", ex.Message)
            End Try
        End Set
    End Property
    Property TotalAmountPayable() As Double Implements ISubmittedDeclaration.TotalAmountPayable
        Get
            Return mdblTotalAmountPayable
        End Get
        Set(ByVal Value As Double)
            Try
                mdblTotalAmountPayable = Value
            Catch ex As Exception
                mobjBusErr.Add("Total Amount Payable", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' TotalNumberOfItems is a stored count only; it is not tied to any collection in this class.
    ''' </summary>
    Property TotalNumberOfItems() As Integer Implements ISubmittedDeclaration.TotalNumberOfItems
        Get
            Return mintTotalNumberOfItems
        End Get
        Set(ByVal Value As Integer)
            Try
                mintTotalNumberOfItems = Value
            Catch ex As Exception
                mobjBusErr.Add("Total Number of Items", ex.Message)
            End Try
        End Set
    End Property
    Property GSTRate() As Integer Implements ISubmittedDeclaration.GSTRate
        Get
            Return mintGSTRate
        End Get
        Set(ByVal Value As Integer)
            Try
                mintGSTRate = Value
            Catch ex As Exception
                mobjBusErr.Add("GST Rate", ex.Message)
            End Try
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Returns the distinct Job_Number, CR_Number, User_ID and Message_Type rows that satisfy all
    ''' given filters. The date arguments come To first and From second, so callers must pass them
    ''' in that order. The result is never Nothing: on an unhandled engine name or a caught database
    ''' error it is an empty DataSet with no result table.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strMessageType As String,
                          ByVal strDeclarationType As String,
                          ByVal strImporterName As String, ByVal strInCarrierAgent As String,
                          ByVal strExporterName As String, ByVal strOutCarrierAgent As String,
                          ByVal dtePermitApprovalDateTo As Date, ByVal dtePermitApprovalDateFrom As Date) As DataSet Implements ISubmittedDeclaration.LoadProxy

        ' The engine name chooses the branch below; it must equal one of the Case strings exactly
        ' to run a query.
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim dst As DataSet
        dst = New DataSet

        Select Case strDatabaseType
            ' This case has no statements, so a MySQL configuration returns the empty DataSet
            ' without any message.
            Case "MySQL"
            Case "SQLEXPRESS"
                Dim cmdSQLExpress As SqlCommand
                Dim conSQLExpress As SqlConnection
                Dim dasSQLExpress As SqlDataAdapter

                ' The two date strings are used only to tell whether From and To are the same; the
                ' query parameters use the original Date values.
                Dim strconnstringSQLExpress, strPermitApprovalDateFrom, strPermitApprovalDateTo As String

                ' The same engine name is passed on so the matching connection string is returned
                ' for SqlConnection.
                strconnstringSQLExpress = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                conSQLExpress = New SqlConnection(strconnstringSQLExpress)

                cmdSQLExpress = New SqlCommand
                ' The adapter keeps a reference to the command, so the text and parameters set
                ' later in the With block are what Fill runs.
                dasSQLExpress = New SqlDataAdapter(cmdSQLExpress)

                ' Both dates are formatted the same way so the later string comparison decides
                ' between an exact match and a range.
                strPermitApprovalDateTo = CalnoRix.Utilities.CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strPermitApprovalDateFrom = CalnoRix.Utilities.CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    ' The connection is opened before Fill; Fill leaves an open connection open,
                    ' which is why it is closed explicitly after the fill and again in Finally.
                    conSQLExpress.Open()

                    With cmdSQLExpress
                        .Connection = conSQLExpress
                        ' Allows up to 120 seconds for the query before the command times out and
                        ' a SqlException is raised.
                        .CommandTimeout = 120
                        ' The inner joins to b, c and d drop any message that lacks an approval
                        ' condition, party or permit row with the same Job_Number, CR_Number and
                        ' User_ID. Because a message can have several such rows, the joins repeat
                        ' it, and DISTINCT collapses those repeats to one row per key and message
                        ' type. WITH(NOLOCK) reads without shared locks, so rows from uncommitted
                        ' transactions can appear.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type " _
                        & "FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) " _
                        & "JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b WITH(NOLOCK) ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) " _
                        & "JOIN TTEC_TED_PARTY c WITH(NOLOCK) ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) " _
                        & "JOIN TTEC_TED_PERMIT d WITH(NOLOCK) ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) " _
                        & "WHERE ("

                        ' The CR_Number condition is always applied, even when the argument is
                        ' blank, and comes first so every optional term after it can begin with "
                        ' AND".
                        .CommandText += "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        ' Len(Trim()) treats Nothing, an empty string and whitespace alike as "no
                        ' filter"; when a value is present the untrimmed argument is what gets
                        ' bound.
                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText += " AND a.Job_Number = @Job_Number"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        End If

                        ' Same rule as the job number: a blank message type adds no condition.
                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText += " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        ' Declaration_Type is filtered on the message table a, not on the permit
                        ' table.
                        If Len(Trim(strDeclarationType)) > 0 Then
                            .CommandText += " AND a.Declaration_Type = @Declaration_Type"
                            .Parameters.AddWithValue("@Declaration_Type", strDeclarationType)
                        End If

                        ' The fragment returned by ExistsFilter is appended inside the WHERE
                        ' parentheses. The parameters added next carry the _IM suffix, so this
                        ' filter can share one command with the EX, CA and CG filters without name
                        ' clashes.
                        If Len(Trim(strImporterName)) > 0 Then
                            .CommandText += ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "IM")
                            .Parameters.AddWithValue("@Party_Name_1_IM", strImporterName)
                            .Parameters.AddWithValue("@Type_IM", "IM")
                        End If

                        ' Same pattern for exporters with the EX suffix; when both names are
                        ' given, a message must satisfy both filters.
                        If Len(Trim(strExporterName)) > 0 Then
                            .CommandText += ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "EX")
                            .Parameters.AddWithValue("@Party_Name_1_EX", strExporterName)
                            .Parameters.AddWithValue("@Type_EX", "EX")
                        End If

                        ' Inbound carrier agents use the party type code CA and outbound ones use
                        ' CG, each with its own parameter suffix.
                        If Len(Trim(strInCarrierAgent)) > 0 Then
                            .CommandText += ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "CA")
                            .Parameters.AddWithValue("@Party_Name_1_CA", strInCarrierAgent)
                            .Parameters.AddWithValue("@Type_CA", "CA")
                        End If

                        If Len(Trim(strOutCarrierAgent)) > 0 Then
                            .CommandText += ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "CG")
                            .Parameters.AddWithValue("@Party_Name_1_CG", strOutCarrierAgent)
                            .Parameters.AddWithValue("@Type_CG", "CG")
                        End If

                        ' The date filter applies only when both dates differ from MinDate. If a
                        ' caller sets only one end and leaves the other at MinDate, no date
                        ' condition is added at all. And evaluates both sides, which is harmless
                        ' here because neither side has side effects.
                        If dtePermitApprovalDateTo <> CalnoRix.Utilities.CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                            ' When From and To format to the same string, the query asks for
                            ' equality with the full To value as passed, so any time part it
                            ' carries takes part in the match.
                            If strPermitApprovalDateFrom = strPermitApprovalDateTo Then
                                .CommandText += " AND d.Permit_Approval_Date = @Permit_Approval_Date"
                                .Parameters.AddWithValue("@Permit_Approval_Date", dtePermitApprovalDateTo)
                            Else
                                ' Otherwise both ends are inclusive. A From later than To still
                                ' produces a valid query that simply returns no rows.
                                .CommandText += " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                                .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                                .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                            End If
                        End If

                        ' Closes the parenthesis opened after WHERE, so every term appended above
                        ' sits inside one grouped condition.
                        .CommandText += ")"
                    End With

                    ' Fill adds its result as a new table with the default name "Table", which is
                    ' why callers read the first table of the returned DataSet.
                    dasSQLExpress.Fill(dst)
                    cmdSQLExpress = Nothing
                    conSQLExpress.Close()

                Catch sqlErr As System.Data.SqlClient.SqlException
                    ' The message is cleared before the lookup so a failed or empty lookup is
                    ' detected by the blank check below.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlErr.Number.ToString)
                    ' A blank lookup means the error number has no configured text, so a general
                    ' message is shown instead.
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error." _
                          & "  Error has been logged.",
                          "Load In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage,
                                        "Load In Payment")
                    End If
                    ' The extra log call is made only when the Windows user is in the local
                    ' Administrators role.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlErr)
                    End If
                    ' Every caught SqlException is written to the error database whatever the
                    ' role. Execution then reaches Return dst, so the caller gets the DataSet and
                    ' no exception.
                    TradEConnectDC.ErrorDatabase.LogException(sqlErr)

                Catch ex As Exception
                    ' Any non-database exception propagates to the caller; Finally still closes
                    ' the connection before it does.
                    Throw ex
                Finally
                    ' Finally runs on success, after a handled SqlException and before a rethrow,
                    ' so the connection is always closed on the way out of this branch.
                    strPermitApprovalDateTo = Nothing
                    strPermitApprovalDateFrom = Nothing
                    conSQLExpress.Close()
                End Try

            ' Runs the same search against SQLite. It differs from the SQL Server branch in
            ' dropping the NOLOCK hints, which SQLite does not accept, and in how errors are
            ' reported.
            Case "SQLite"
                Dim cmdSQLexp As SQLiteCommand
                Dim conSQLexp As SQLiteConnection
                Dim dasSQLexp As SQLiteDataAdapter

                Dim strconnstringSQLite, sPermitApprovalDateFrom, sPermitApprovalDateTo As String

                ' The same engine name is passed on so the SQLite connection string is returned.
                strconnstringSQLite = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                conSQLexp = New SQLiteConnection(strconnstringSQLite)
                cmdSQLexp = New SQLiteCommand
                dasSQLexp = New SQLiteDataAdapter(cmdSQLexp)

                ' As in the SQL Server branch, these strings only decide between an exact date
                ' match and a range.
                sPermitApprovalDateTo = CalnoRix.Utilities.CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                sPermitApprovalDateFrom = CalnoRix.Utilities.CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    conSQLexp.Open()

                    With cmdSQLexp
                        .Connection = conSQLexp
                        .CommandTimeout = 120
                        ' Same joins and DISTINCT as the SQL Server query, minus the table hints.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type " _
                        & "FROM TTEC_TED_TRADENET_MESSAGE a " _
                        & "JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) " _
                        & "JOIN TTEC_TED_PARTY c ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) " _
                        & "JOIN TTEC_TED_PERMIT d ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) " _
                        & "WHERE ("

                        ' The parameter names match the SQL Server branch, so both engines bind
                        ' the same set of names for the same filters.
                        .CommandText += "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText += " AND a.Job_Number = @Job_Number"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText += " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        If Len(Trim(strDeclarationType)) > 0 Then
                            .CommandText += " AND a.Declaration_Type = @Declaration_Type"
                            .Parameters.AddWithValue("@Declaration_Type", strDeclarationType)
                        End If

                        If Len(Trim(strImporterName)) > 0 Then
                            ' An empty string in place of the hint keeps the subquery free of the
                            ' SQL Server locking syntax.
                            .CommandText += ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "IM")
                            .Parameters.AddWithValue("@Party_Name_1_IM", strImporterName)
                            .Parameters.AddWithValue("@Type_IM", "IM")
                        End If

                        If Len(Trim(strExporterName)) > 0 Then
                            .CommandText += ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "EX")
                            .Parameters.AddWithValue("@Party_Name_1_EX", strExporterName)
                            .Parameters.AddWithValue("@Type_EX", "EX")
                        End If

                        If Len(Trim(strInCarrierAgent)) > 0 Then
                            .CommandText += ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "CA")
                            .Parameters.AddWithValue("@Party_Name_1_CA", strInCarrierAgent)
                            .Parameters.AddWithValue("@Type_CA", "CA")
                        End If

                        If Len(Trim(strOutCarrierAgent)) > 0 Then
                            .CommandText += ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "CG")
                            .Parameters.AddWithValue("@Party_Name_1_CG", strOutCarrierAgent)
                            .Parameters.AddWithValue("@Type_CG", "CG")
                        End If

                        ' Same both-dates-set rule and same choice between equality and inclusive
                        ' range as the SQL Server branch.
                        If dtePermitApprovalDateTo <> CalnoRix.Utilities.CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                            If sPermitApprovalDateFrom = sPermitApprovalDateTo Then
                                .CommandText += " AND d.Permit_Approval_Date = @Permit_Approval_Date"
                                .Parameters.AddWithValue("@Permit_Approval_Date", dtePermitApprovalDateTo)
                            Else
                                .CommandText += " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                                .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                                .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                            End If
                        End If
                        ' Closes the WHERE group exactly as in the other branch.
                        .CommandText += ")"
                    End With

                    dasSQLexp.Fill(dst)
                    cmdSQLexp = Nothing
                    conSQLexp.Close()

                Catch sqlEr As SQLiteException
                    ' The SQLite path shows the exception text directly, with no lookup by error
                    ' number, and leaves mstrErrorMessage unchanged.
                    MessageBox.Show("In Payment - " & sqlEr.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEr)
                    End If
                    ' As with SQL Server, the error is always logged and the method goes on to
                    ' return the DataSet without throwing.
                    TradEConnectDC.ErrorDatabase.LogException(sqlEr)
                Catch ex As Exception
                    Throw ex
                Finally
                    ' Closes the connection on every path out of this branch, including the
                    ' rethrow below the catch.
                    sPermitApprovalDateTo = Nothing
                    sPermitApprovalDateFrom = Nothing
                    conSQLexp.Close()
                End Try


            ' Any other engine name, including an empty one, shows a configuration prompt and
            ' falls through to return the empty DataSet.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' dst was created before the Select Case, so this always returns a DataSet object, filled
        ' only when a query succeeded.
        Return dst
    End Function
End Class
