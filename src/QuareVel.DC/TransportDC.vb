' Reads and writes rows of TTEC_TED_TRANSPORT on MySQL, SQL Server or SQLite, chosen by what
' CalnoRixRegReader.getDatabaseType reports; rows are keyed by job number, CR number, user ID and
' direction. Methods without a transaction argument open their own connection, run one
' parameterised command and dispose the connection. Overloads that take a transaction use its open
' connection and leave commit, rollback and closing to the caller. Save and Update first pass a
' structTransport through the property setters, which record rejected values in mobjBusErr instead
' of throwing. Load maps the first matching row back to a structTransport, while LoadProxy and
' LoadRecords return DataSets. Provider exceptions are logged and, except in the transactional
' Save overloads, not passed on.
Imports System.Data
Imports System.Windows.Forms
Imports Business.Rules.Base
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports QuareVel.Shared.Enumerations
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces
Imports TradEConnectShared.Errors
Imports TradEConnectShared
Imports CalnoRix.Utilities
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
''' <summary>
''' Inheriting MarshalByRefObject lets code in another application domain use an instance through a
''' proxy, by reference, rather than through a serialized copy. ITransport is the contract that each
''' public data method fulfils. An instance keeps state between calls: Save and Update overwrite the
''' backing fields and add to mobjBusErr. So on a reused instance, a value rejected by a setter
''' leaves the field as an earlier call set it.
''' </summary>
Public Class TransportDC
    Inherits MarshalByRefObject
    Implements ITransport
    ''' <summary>
    ''' Holds the text that CalnoRixError.GetXMLMessage returns for the last SqlException handled on
    ''' a SQL Server path. Each such catch block resets it to empty before the lookup and then reads
    ''' it straight away, so it carries no meaning between calls. When the lookup gives blank text,
    ''' a general message is shown instead.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    ''' <summary>
    ''' Collects a field-name and message pair from every setter that rejects a value. It is created
    ''' once per instance and the code here only adds to it, so entries from earlier Save or Update
    ''' calls on the same instance stay in it alongside new ones.
    ''' </summary>
    Private mobjBusErr As New BusinessErrors
    Private mobjVal As Validation
    'TED_TRANSPORT
    Private mstrJobNumber As String
    ''' <summary>
    ''' With mstrJobNumber, these fields back the public properties one to one, each matching a
    ''' column of TTEC_TED_TRANSPORT. Save and Update fill them from a structTransport and then bind
    ''' them as command parameters, so between calls they hold the last record this instance wrote
    ''' or tried to write.
    ''' </summary>
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mintSequenceNumber As Integer
    Private mstrDirection As String
    Private mstrTransportModeCode As String
    Private mstrTransportID As String
    Private mstrVesselName As String
    Private mstrMAWBOUCROBLNumber As String
    Private mstrVesselLocationShortCode As String
    Private mstrVesselLocationCode As String
    Private mstrVesselLocationName As String
    ''' <summary>
    ''' The two Date fields have no empty state. A NULL date column comes back from Load as
    ''' CalnoRixConstant.MinDate(), and that is what these fields hold when such a structure is
    ''' saved or updated again.
    ''' </summary>
    Private mdteArrivalDate As Date
    Private mstrLoadingPort As String
    Private mstrVesselType As String
    ''' <summary>
    ''' Stored as a Double. Its setter limits the length of the value's default string form, not its
    ''' size or precision.
    ''' </summary>
    Private mdblNetRegisterTonnage As Double
    Private mstrVesselNationality As String
    Private mstrTowingVesselID As String
    Private mstrTowingVesselName As String
    Private mstrLoadingNextPort As String
    Private mstrLoadingFinalPort As String
    Private mdteDepartureDate As Date
    Private mstrDischargePort As String
    Private mstrFinalDestinationCountry As String
    ''' <summary>
    ''' Save and Update write this to the database as the integer 1 or 0. Load reads it back through
    ''' Convert.ToBoolean and turns NULL into False.
    ''' </summary>
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    ''' <summary>
    ''' Save and Update fill this from the structure but never bind it. All of them bind Date.Now to
    ''' Time_Stamp, so this field does not reach the database.
    ''' </summary>
    Private mdteTimeStamp As Date

#Region " Business Properties & Methods "

    'TED_TRANSPORT
    ''' <summary>
    ''' Gets and sets the Job Number
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 12
    ''' </remarks>
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' Rejection works by throwing and at once catching. Nothing, an empty string, or
            ' anything over 12 characters each raise an exception; its message is stored in
            ' mobjBusErr under "Job Number", and the field keeps its previous value. For example,
            ' a 12-character job number is stored, while a 13-character one only adds an entry. No
            ' exception ever leaves this setter.
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("Job Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 12 Then
                    Throw New MaximumLengthException(12)
                Else
                    mstrJobNumber = Value
                End If
            Catch ex As Exception
                ' Catching Exception covers both the deliberate exceptions above and anything
                ' unexpected. Each becomes an entry keyed by the display name rather than the
                ' property name, and the caller learns of it only through mobjBusErr or
                ' GetBusinessRules.
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the CR Number
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 20
    ''' </remarks>
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            ' The same three checks apply here with a limit of 20: a 20-character CR number is
            ' stored, and a 21-character one only adds an entry under "CR Number". CR_Number is in
            ' the WHERE clause of every query in this class. After a rejection, Save binds
            ' whatever the field held before: the previous CR number on a reused instance, or
            ' Nothing on a fresh one.
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("CR Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 20 Then
                    Throw New MaximumLengthException(20)
                Else
                    mstrCRNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the User ID
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 18
    ''' </remarks>
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            ' The user ID must be 1 to 18 characters; an empty value or a 19-character value
            ' leaves the field unchanged and adds an entry under "User ID". This limit does not
            ' apply to the strUserID arguments of Load, Delete, DeleteRecords, LoadRecords and the
            ' WHERE part of Update. Those go straight into the query without passing through this
            ' setter.
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("User ID")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 18 Then
                    Throw New MaximumLengthException(18)
                Else
                    mstrUserID = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Sequence Number
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 5
    ''' </remarks>
    Public Property SequenceNumber() As Integer
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            ' Save and Update are the only callers shown. They assign either the structure's
            ' non-zero value or a default of 1 or 2, so the checks below mainly matter for large
            ' or negative structure values.
            Try
                ' The checks run on the Integer's decimal text. That text is never Nothing or
                ' empty, so only the length test can reject. 99999 and -9999 both have 5
                ' characters and are kept. 100000 has 6 characters, and -10000 has 6 counting the
                ' sign; either adds an entry under "Sequence Number" and leaves the previous
                ' number in place.
                If Value.ToString Is Nothing Then
                    Throw New ArgumentNullException("Sequence Number")
                ElseIf Value.ToString.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.ToString.Length > 5 Then
                    Throw New MaximumLengthException(5)
                Else
                    mintSequenceNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Sequence Number", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Direction
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 2
    ''' </remarks>
    Public Property Direction() As String
        Get
            Return mstrDirection
        End Get
        Set(ByVal Value As String)
            ' Direction must be 1 or 2 characters: "IN" is stored, while "INB" or an empty string
            ' is rejected. Save and Update compare the structure's direction with "IN" to pick a
            ' default sequence number. Delete, Load, one LoadRecords overload and Update all match
            ' Direction exactly in their WHERE clauses.
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("Direction")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 2 Then
                    Throw New MaximumLengthException(2)
                Else
                    mstrDirection = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Direction", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Transport Mode Code
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 1
    ''' </remarks>
    Public Property TransportModeCode() As String
        Get
            Return mstrTransportModeCode
        End Get
        Set(ByVal Value As String)
            Try
                ' Only the upper bound is checked, so "" is stored while "AB" is rejected. A
                ' Nothing value makes Value.Length throw a NullReferenceException. The same catch
                ' turns that into an entry under "Transport Mode Code", and the field is left as
                ' it was.
                If Value.Length > 1 Then
                    Throw New MaximumLengthException(1)
                Else
                    mstrTransportModeCode = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Transport Mode Code", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Transport ID
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 17
    ''' </remarks>
    Public Property TransportID() As String
        Get
            Return mstrTransportID
        End Get
        Set(ByVal Value As String)
            Try
                ' The value may be up to 17 characters, and an empty string is accepted. A Nothing
                ' value is handled as in Transport Mode Code: it is recorded under "Transport ID"
                ' rather than stored.
                If Value.Length > 17 Then
                    Throw New MaximumLengthException(17)
                Else
                    mstrTransportID = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Transport ID", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Vessel Name
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 35
    ''' </remarks>
    Public Property VesselName() As String
        Get
            Return mstrVesselName
        End Get
        Set(ByVal Value As String)
            Try
                ' A 35-character name is stored and a 36-character one is not. The value is not
                ' trimmed first, so leading and trailing spaces count toward the limit.
                If Value.Length > 35 Then
                    Throw New MaximumLengthException(35)
                Else
                    mstrVesselName = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Vessel Name", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the MAWB OUCROBL Number
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 35
    ''' </remarks>
    Public Property MAWBOUCROBLNumber() As String
        Get
            Return mstrMAWBOUCROBLNumber
        End Get
        Set(ByVal Value As String)
            Try
                ' The limit is 35 characters, as for the vessel name. The error entry uses the key
                ' "MAWBOUCROBL Number", which is neither the property name nor the column name
                ' MAWBOUCROBL_Number. Code that reads mobjBusErr by key must use this exact text.
                If Value.Length > 35 Then
                    Throw New MaximumLengthException(35)
                Else
                    mstrMAWBOUCROBLNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("MAWBOUCROBL Number", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Vessel Location Short Code
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 10
    ''' </remarks>
    Public Property VesselLocationShortCode() As String
        Get
            Return mstrVesselLocationShortCode
        End Get
        Set(ByVal Value As String)
            Try
                ' Up to 10 characters are kept. An 11-character code is recorded under "Vessel
                ' Location Short Code", and the field keeps its earlier value.
                If Value.Length > 10 Then
                    Throw New MaximumLengthException(10)
                Else
                    mstrVesselLocationShortCode = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Vessel Location Short Code", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Vessel Location Code
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 6
    ''' </remarks>
    Public Property VesselLocationCode() As String
        Get
            Return mstrVesselLocationCode
        End Get
        Set(ByVal Value As String)
            Try
                ' The limit is 6 characters, so "ABCDEF" is stored and "ABCDEFG" is rejected. The
                ' short code, code and name are checked independently, with nothing tying them to
                ' each other.
                If Value.Length > 6 Then
                    Throw New MaximumLengthException(6)
                Else
                    mstrVesselLocationCode = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Vessel Location Code", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Vessel Location Name
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 70
    ''' </remarks>
    Public Property VesselLocationName() As String
        Get
            Return mstrVesselLocationName
        End Get
        Set(ByVal Value As String)
            Try
                ' This is the longest limit in the class, at 70 characters. As with the other
                ' optional fields, an empty string passes and Nothing is recorded as an error.
                If Value.Length > 70 Then
                    Throw New MaximumLengthException(70)
                Else
                    mstrVesselLocationName = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Vessel Location Name", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Arrival Date
    ''' </summary>
    ''' <remarks>
    ''' A Value is required
    ''' </remarks>
    Public Property ArrivalDate() As Date
        Get
            Return mdteArrivalDate
        End Get
        Set(ByVal Value As Date)
            ' No check is made. Any Date is stored, including the CalnoRixConstant.MinDate() value
            ' that Load substitutes for a NULL column. Save and Update then write that value as an
            ' ordinary date, not as NULL.
            mdteArrivalDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Loading Port
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 5
    ''' </remarks>
    Public Property LoadingPort() As String
        Get
            Return mstrLoadingPort
        End Get
        Set(ByVal Value As String)
            Try
                ' Ports are limited to 5 characters here and in the Loading Next Port, Loading
                ' Final Port and Discharge Port setters. "ABCDE" is stored; "ABCDEF" is recorded
                ' under "Loading Port".
                If Value.Length > 5 Then
                    Throw New MaximumLengthException(5)
                Else
                    mstrLoadingPort = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Loading Port", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Vessel Type
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 2
    ''' </remarks>
    Public Property VesselType() As String
        Get
            Return mstrVesselType
        End Get
        Set(ByVal Value As String)
            Try
                ' Vessel type must be at most 2 characters. A 3-character value leaves the field
                ' unchanged and adds an entry under "Vessel Type".
                If Value.Length > 2 Then
                    Throw New MaximumLengthException(2)
                Else
                    mstrVesselType = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Vessel Type", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Net Register Tonnage
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 15
    ''' </remarks>
    Public Property NetRegisterTonnage() As Double
        Get
            Return mdblNetRegisterTonnage
        End Get
        Set(ByVal Value As Double)
            Try
                ' The test measures Value.ToString, which uses the general format and the current
                ' culture's decimal separator, so it limits characters rather than magnitude.
                ' 12345.678 gives "12345.678" (9 characters) and is kept. 1234567890.12345 gives
                ' "1234567890.12345" (16 characters) and is rejected. 1E+16 gives "1E+16" (5
                ' characters) and is kept.
                If Value.ToString.Length > 15 Then
                    Throw New MaximumLengthException(15)
                Else
                    mdblNetRegisterTonnage = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Net Register Tonnage", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Vessel Nationality
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 2
    ''' </remarks>
    Public Property VesselNationality() As String
        Get
            Return mstrVesselNationality
        End Get
        Set(ByVal Value As String)
            Try
                ' Up to 2 characters are kept. A longer value only adds an entry under "Vessel
                ' Nationality".
                If Value.Length > 2 Then
                    Throw New MaximumLengthException(2)
                Else
                    mstrVesselNationality = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Vessel Nationality", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Towing Vessel ID
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 17
    ''' </remarks>
    Public Property TowingVesselID() As String
        Get
            Return mstrTowingVesselID
        End Get
        Set(ByVal Value As String)
            Try
                ' The same 17-character limit applies as for Transport ID. An empty value passes,
                ' and a Nothing value becomes an error entry.
                If Value.Length > 17 Then
                    Throw New MaximumLengthException(17)
                Else
                    mstrTowingVesselID = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Towing Vessel ID", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Towing Vessel Name
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 35
    ''' </remarks>
    Public Property TowingVesselName() As String
        Get
            Return mstrTowingVesselName
        End Get
        Set(ByVal Value As String)
            Try
                ' The limit is 35 characters, as for Vessel Name, and spaces count toward it.
                If Value.Length > 35 Then
                    Throw New MaximumLengthException(35)
                Else
                    mstrTowingVesselName = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Towing Vessel Name", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Loading Next Port
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 5
    ''' </remarks>
    Public Property LoadingNextPort() As String
        Get
            Return mstrLoadingNextPort
        End Get
        Set(ByVal Value As String)
            Try
                ' The 5-character port limit applies here too. The error key is "Loading Next
                ' Port".
                If Value.Length > 5 Then
                    Throw New MaximumLengthException(5)
                Else
                    mstrLoadingNextPort = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Loading Next Port", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Loading Final Port
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 5
    ''' </remarks>
    Public Property LoadingFinalPort() As String
        Get
            Return mstrLoadingFinalPort
        End Get
        Set(ByVal Value As String)
            Try
                ' The 5-character port limit applies, and an empty string is accepted. Rejected
                ' values are recorded under "Loading Final Port".
                If Value.Length > 5 Then
                    Throw New MaximumLengthException(5)
                Else
                    mstrLoadingFinalPort = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Loading Final Port", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Departure Date
    ''' </summary>
    ''' <remarks>
    ''' A Value is required
    ''' </remarks>
    Public Property DepartureDate() As Date
        Get
            Return mdteDepartureDate
        End Get
        Set(ByVal Value As Date)
            ' Any Date is kept, including CalnoRixConstant.MinDate() from Load. The date-range
            ' LoadRecords compares the stored Departure_Date column directly against its bounds.
            mdteDepartureDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Discharge Port
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 5
    ''' </remarks>
    Public Property DischargePort() As String
        Get
            Return mstrDischargePort
        End Get
        Set(ByVal Value As String)
            Try
                ' Up to 5 characters are kept. A 6-character discharge port adds an entry under
                ' "Discharge Port" and leaves the previous value.
                If Value.Length > 5 Then
                    Throw New MaximumLengthException(5)
                Else
                    mstrDischargePort = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Discharge Port", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Final Destination Country
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 2
    ''' </remarks>
    Public Property FinalDestinationCountry() As String
        Get
            Return mstrFinalDestinationCountry
        End Get
        Set(ByVal Value As String)
            Try
                ' Final destination country must be at most 2 characters. A 3-character value is
                ' recorded under "Final Destination Country" rather than stored.
                If Value.Length > 2 Then
                    Throw New MaximumLengthException(2)
                Else
                    mstrFinalDestinationCountry = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Final Destination Country", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Complete Indicator
    ''' </summary>
    ''' <remarks>
    ''' A Value is required
    ''' </remarks>
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            ' A Boolean needs no check. Save and Update turn it into 1 or 0 when binding.
            mbolCompleteIndicator = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Task ID
    ''' </summary>
    ''' <remarks>
    ''' A Value is required and the length cannot exceed 10
    ''' </remarks>
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            Try
                ' Task ID may be up to 10 characters. An 11-character value adds an entry under
                ' "Task ID" and leaves the field as it was.
                If Value.Length > 10 Then
                    Throw New MaximumLengthException(10)
                Else
                    mstrTaskID = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Time Stamp
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            ' Load fills the structure's TimeStamp from the column, using MinDate() for NULL.
            ' Setting it here and saving has no effect on Time_Stamp, because Save and Update
            ' write Date.Now there.
            mdteTimeStamp = Value
        End Set
    End Property

    Public Function GetBusinessRules() As BusinessErrors Implements ITransport.GetBusinessRules
        ' Passes this instance to the shared Validation.GetBusinessRules and returns the
        ' BusinessErrors it builds. Which fields it examines is decided there, not by this class.
        Return Validation.GetBusinessRules(Me)
    End Function
#End Region

#Region " Load Proxy "

    ''' <summary>
    ''' Returns every TTEC_TED_TRANSPORT row for one CR number and user, across all job numbers and
    ''' both directions, in the first table of a DataSet. The DataSet is created before the branch,
    ''' so a DataSet is always returned. With no match it holds an empty table. After a provider
    ''' error or an unknown database type it may hold no table at all.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As System.Data.DataSet Implements ITransport.LoadProxy
        ' The database type string picks the provider. Only "MySQL", "SQLEXPRESS" and "SQLite"
        ' have branches; any other value falls through to Case Else.
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Dim objDataSet As New DataSet()
        Select Case strDBType
            Case "MySQL"
                Dim sql_Connection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New MySqlConnection(sql_Connection)
                Dim objCommand As New MySqlCommand
                Dim objDataAdapter As New MySqlDataAdapter(objCommand)

                ' The Try covers opening as well as querying. A failed Open on MySQL is therefore
                ' logged like a query error, and the method goes on to return the empty DataSet.
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        ' Commands on their own connection wait up to 120 seconds before the
                        ' provider raises a timeout. The transactional overloads do not set this,
                        ' so the provider default applies to them.
                        .CommandTimeout = 120
                        ' The MySQL commands in this class name their placeholders with ?, and the
                        ' SQL Server and SQLite ones with @. Each parameter added must use the
                        ' same prefix and spelling as its placeholder in the text.
                        .CommandText = "SELECT * FROM TTEC_TED_TRANSPORT WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                        ' Parameters.Add with a name and a value binds that value, and
                        ' Connector/NET infers the type from it. The CR number and user ID
                        ' therefore go as strings.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' Fill leaves the connection open because it was already open when Fill
                    ' started. The explicit Close and the Dispose in Finally release it.
                    objDataAdapter.Fill(objDataSet)
                    objCommand = Nothing
                    conn.Close()
                Catch objException As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    ' Any exception other than the provider's, such as a null reference, is passed
                    ' on to the caller. Finally still disposes the connection before it
                    ' propagates.
                    Throw ex
                Finally
                    ' Dispose runs on success, after a logged provider error, and before a
                    ' rethrown exception leaves the method. None of these paths returns with the
                    ' connection still held.
                    conn.Dispose()
                End Try
            Case "SQLEXPRESS"

                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New SqlConnection(strConnection)
                Dim objCommand As New SqlCommand
                Dim objDataAdapter As New SqlDataAdapter(objCommand)

                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks on SQL Server. Rows
                        ' written by transactions that have not committed can appear, and rows
                        ' being moved can be skipped or read twice.
                        .CommandText = "SELECT * FROM TTEC_TED_TRANSPORT WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                        ' AddWithValue infers the SQL Server type from the .NET value, so a String
                        ' parameter is sent as nvarchar.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    objDataAdapter.Fill(objDataSet)
                    objCommand = Nothing
                    conn.Close()
                Catch objException As SqlException
                    ' The SqlException number selects a message through
                    ' CalnoRixError.GetXMLMessage. If the text is blank after Trim, the general
                    ' message is shown; otherwise the mapped text is shown with "Transport - " in
                    ' front. Either way the caption names the operation.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Transport - Database SQL General Error.  Error has been logged.", "Load Transport")
                    Else
                        MessageBox.Show("Transport - " & mstrErrorMessage, "Load Transport")
                    End If
                    ' Logging follows the same two-level rule as the MySQL branch: LogNoPrompt
                    ' only for members of the Administrator role, and the error database for
                    ' everyone.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case "SQLite"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New SQLiteConnection(strConnection)
                Dim objCommand As New SQLiteCommand
                Dim objDataAdapter As New SQLiteDataAdapter(objCommand)

                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRANSPORT WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    objDataAdapter.Fill(objDataSet)
                    objCommand = Nothing
                    conn.Close()
                Catch objException As SQLiteException
                    ' The SQLite path shows the provider's own message rather than a mapped one,
                    ' then logs the exception as the other branches do. It is not rethrown.
                    MessageBox.Show("Transport - " & objException.Message, "Load Transport")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            ' With no recognised database type nothing is queried. The user sees a prompt to check
            ' the configuration, and a DataSet with no tables is returned.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return objDataSet
    End Function

#End Region

#Region " Delete "
    ''' <summary>
    ''' Removes the rows that match all four keys exactly, so only one direction of a job is
    ''' affected; DeleteRecords removes both directions. The affected-row count is discarded, so a
    ''' delete that matches nothing is indistinguishable from a successful one. Provider errors are
    ''' logged and, on SQL Server and SQLite, shown to the user, but they do not reach the caller.
    ''' </summary>
    Public Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strDirection As String) Implements ITransport.Delete
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Select Case strDBType
            Case "MySQL"
                Dim sql_Connection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New MySqlConnection(sql_Connection)
                Dim objCommand As New MySqlCommand

                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_TRANSPORT WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Direction = ?Direction)"

                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Direction", strDirection)
                        ' ExecuteNonQuery runs inside the With block, after all four parameters
                        ' are bound. Moving it above any of the Add calls would leave a
                        ' placeholder unbound when the statement runs.
                        .ExecuteNonQuery()
                    End With
                    objCommand = Nothing
                    conn.Close()
                Catch objException As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New SqlConnection(strConnection)
                Dim objCommand As New SqlCommand

                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_TRANSPORT WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Direction = @Direction)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Direction", strDirection)
                        .ExecuteNonQuery()
                    End With
                    objCommand = Nothing
                    conn.Close()
                Catch objException As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Transport - Database SQL General Error.  Error has been logged.", "Delete Transport")
                    Else
                        MessageBox.Show("Transport - " & mstrErrorMessage, "Delete Transport")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case "SQLite"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New SQLiteConnection(strConnection)
                Dim objCommand As New SQLiteCommand

                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_TRANSPORT WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Direction = @Direction)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Direction", strDirection)
                        .ExecuteNonQuery()
                    End With
                    objCommand = Nothing
                    conn.Close()
                Catch objException As SQLiteException
                    MessageBox.Show("Transport - " & objException.Message, "Delete Transport")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case Else
                ' An unrecognised database type deletes nothing and only shows the configuration
                ' prompt.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

#Region "Transaction"

    ''' <summary>
    ''' Runs the four-key DELETE inside the caller's MySQL transaction, on that transaction's
    ''' connection, which must already be open. Nothing is opened, closed or committed here, so the
    ''' deletion becomes permanent only when the caller commits tr. No CommandTimeout is set.
    ''' </summary>
    <CLSCompliantAttribute(False)> _
    Public Overloads Sub Delete(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
       ByVal strUserID As String, ByVal strDirection As String) Implements ITransport.Delete
        Dim objCommand As New MySqlCommand
        Try
            With objCommand
                ' Taking the connection from tr keeps the command on the same session as the
                ' transaction. If tr is Nothing, a NullReferenceException is raised here, and the
                ' general catch passes it on.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_TRANSPORT WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Direction = ?Direction)"

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Direction", strDirection)
                .ExecuteNonQuery()
            End With
            objCommand = Nothing
        Catch objException As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(objException)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' SqlClient will not run a command on a connection with a pending local transaction unless the
    ''' command's Transaction is set to it. So both the connection and the transaction come from tr,
    ''' and the caller still owns opening, committing and disposing.
    ''' </summary>
    <CLSCompliantAttribute(False)> _
    Public Overloads Sub Delete(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strDirection As String) Implements ITransport.Delete
        Dim objCommand As New SqlCommand
        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_TRANSPORT WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Direction = @Direction)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Direction", strDirection)
                .ExecuteNonQuery()
            End With
            objCommand = Nothing
        Catch objException As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Transport - Database SQL General Error.  Error has been logged.", "Delete Transport")
            Else
                MessageBox.Show("Transport - " & mstrErrorMessage, "Delete Transport")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(objException)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' This is the SQLite version of the transactional four-key delete. The provider's message is
    ''' shown directly, and the exception is logged but not rethrown.
    ''' </summary>
    <CLSCompliantAttribute(False)> _
    Public Overloads Sub Delete(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strDirection As String) Implements ITransport.Delete
        Dim objCommand As New SQLiteCommand
        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_TRANSPORT WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Direction = @Direction)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Direction", strDirection)
                .ExecuteNonQuery()
            End With
            objCommand = Nothing
        Catch objException As SQLiteException
            MessageBox.Show("Transport - " & objException.Message, "Delete Transport")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(objException)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region
#End Region

#Region " Delete Records "
    ''' <summary>
    ''' Deletes every row for a job, CR number and user, whatever the direction, so an inbound row
    ''' and an outbound row with those keys are removed in one statement. Otherwise it behaves like
    ''' Delete: a fresh connection per call, silence when nothing matches, and provider errors
    ''' logged but not passed on.
    ''' </summary>
    Public Overloads Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements ITransport.DeleteRecords
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Select Case strDBType
            Case "MySQL"
                Dim sql_Connection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New MySqlConnection(sql_Connection)
                Dim objCommand As New MySqlCommand

                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        ' Leaving Direction out of the WHERE clause is what makes this remove both
                        ' directions. Adding it back would turn this into Delete.
                        .CommandText = "DELETE FROM TTEC_TED_TRANSPORT WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    objCommand = Nothing
                    conn.Close()
                Catch objException As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New SqlConnection(strConnection)
                Dim objCommand As New SqlCommand

                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_TRANSPORT WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    objCommand = Nothing
                    conn.Close()
                Catch objException As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Transport - Database SQL General Error.  Error has been logged.", "Delete Transport")
                    Else
                        MessageBox.Show("Transport - " & mstrErrorMessage, "Delete Transport")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case "SQLite"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New SQLiteConnection(strConnection)
                Dim objCommand As New SQLiteCommand

                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_TRANSPORT WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    objCommand = Nothing
                    conn.Close()
                Catch objException As SQLiteException
                    MessageBox.Show("Transport - " & objException.Message, "Delete Transport")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

#Region "Transaction"

    ''' <summary>
    ''' The three-key delete runs within the caller's MySQL transaction, on its open connection.
    ''' Like the transactional Delete, it neither opens nor commits, and it absorbs a MySqlException
    ''' after logging.
    ''' </summary>
    <CLSCompliantAttribute(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String) Implements ITransport.DeleteRecords
        Dim objCommand As New MySqlCommand
        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_TRANSPORT WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            objCommand = Nothing
        Catch objException As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(objException)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' This is the SQL Server form of the transactional three-key delete. The command is enlisted
    ''' in tr so SqlClient accepts it, and errors are shown, logged and not rethrown.
    ''' </summary>
    <CLSCompliantAttribute(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String) Implements ITransport.DeleteRecords
        Dim objCommand As New SqlCommand
        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_TRANSPORT WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            objCommand = Nothing
        Catch objException As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Transport - Database SQL General Error.  Error has been logged.", "Delete Transport")
            Else
                MessageBox.Show("Transport - " & mstrErrorMessage, "Delete Transport")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(objException)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' This is the SQLite form of the transactional three-key delete. As in the other SQLite catch
    ''' blocks, the raw provider message is shown before logging.
    ''' </summary>
    <CLSCompliantAttribute(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String) Implements ITransport.DeleteRecords
        Dim objCommand As New SQLiteCommand
        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_TRANSPORT WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            objCommand = Nothing
        Catch objException As SQLiteException
            MessageBox.Show("Transport - " & objException.Message, "Delete Transport")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(objException)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region
#End Region

#Region " Load "
    ''' <summary>
    ''' Fetches the rows matching all four keys and copies the first one's columns into a new
    ''' structTransport. If the query fails, the database type is unknown or no row matches, the
    ''' structure comes back with its default values. The result alone therefore cannot tell a
    ''' missing row from an error. If several rows match, only the first returned is used.
    ''' </summary>
    Public Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strDirection As String) As structTransport Implements ITransport.Load
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Dim objDataSet As New DataSet()
        Dim objDataRow As DataRow
        Dim objStructure As New structTransport
        Select Case strDBType
            Case "MySQL"
                Dim sql_Connection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New MySqlConnection(sql_Connection)
                Dim objCommand As New MySqlCommand
                Dim objDataAdapter As New MySqlDataAdapter(objCommand)

                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRANSPORT WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Direction = ?Direction)"

                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Direction", strDirection)
                    End With
                    objDataAdapter.Fill(objDataSet)
                    objCommand = Nothing
                    conn.Close()
                Catch objException As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New SqlConnection(strConnection)
                Dim objCommand As New SqlCommand
                Dim objDataAdapter As New SqlDataAdapter(objCommand)
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        ' The NOLOCK hint means this read can return a row that another session
                        ' has inserted or changed but not yet committed.
                        .CommandText = "SELECT * FROM TTEC_TED_TRANSPORT WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Direction = @Direction)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Direction", strDirection)
                    End With
                    objDataAdapter.Fill(objDataSet)
                    objCommand = Nothing
                    conn.Close()
                Catch objException As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Transport - Database SQL General Error.  Error has been logged.", "Load Transport")
                    Else
                        MessageBox.Show("Transport - " & mstrErrorMessage, "Load Transport")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case "SQLite"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New SQLiteConnection(strConnection)
                Dim objCommand As New SQLiteCommand
                Dim objDataAdapter As New SQLiteDataAdapter(objCommand)

                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRANSPORT WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Direction = @Direction)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Direction", strDirection)
                    End With
                    objDataAdapter.Fill(objDataSet)
                    objCommand = Nothing
                    conn.Close()
                Catch objException As SQLiteException
                    MessageBox.Show("Transport - " & objException.Message, "Load Transport")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Tables.Count is checked first because a failed Fill, which is only logged, leaves the
        ' DataSet with no table. Rows.Count covers a query that simply matched nothing.
        If objDataSet.Tables.Count > 0 AndAlso objDataSet.Tables(0).Rows.Count > 0 Then
            objDataRow = objDataSet.Tables(0).Rows(0)
            ' Convert.ToString turns a NULL column (DBNull.Value) into an empty string. So after a
            ' successful load every string member of the structure is an empty or real string,
            ' never Nothing.
            objStructure.JobNumber = Convert.ToString(objDataRow("Job_Number"))
            objStructure.CRNumber = Convert.ToString(objDataRow("CR_Number"))
            objStructure.UserID = Convert.ToString(objDataRow("User_ID"))
            objStructure.SequenceNumber = Convert.ToInt32(objDataRow("Sequence_Number"))
            objStructure.Direction = Convert.ToString(objDataRow("Direction"))
            objStructure.TransportModeCode = Convert.ToString(objDataRow("Transport_Mode_Code"))
            objStructure.TransportID = Convert.ToString(objDataRow("Transport_ID"))
            objStructure.VesselName = Convert.ToString(objDataRow("Vessel_Name"))
            objStructure.MAWBOUCROBLNumber = Convert.ToString(objDataRow("MAWBOUCROBL_Number"))
            objStructure.VesselLocationShortCode = Convert.ToString(objDataRow("Vessel_Location_Short_Code"))
            objStructure.VesselLocationCode = Convert.ToString(objDataRow("Vessel_Location_Code"))
            objStructure.VesselLocationName = Convert.ToString(objDataRow("Vessel_Location_Name"))

            ' A NULL date becomes CalnoRixConstant.MinDate() so the structure always holds a Date.
            ' Save writes that value back as a date rather than NULL.
            If IsDBNull(objDataRow("Arrival_Date")) Then
                objStructure.ArrivalDate = CalnoRixConstant.MinDate()
            Else
                objStructure.ArrivalDate = Convert.ToDateTime(objDataRow("Arrival_Date"))
            End If
            objStructure.LoadingPort = Convert.ToString(objDataRow("Loading_Port"))
            objStructure.VesselType = Convert.ToString(objDataRow("Vessel_Type"))
            objStructure.NetRegisterTonnage = Convert.ToDouble(objDataRow("Net_Register_Tonnage"))
            objStructure.VesselNationality = Convert.ToString(objDataRow("Vessel_Nationality"))
            objStructure.TowingVesselID = Convert.ToString(objDataRow("Towing_Vessel_ID"))
            objStructure.TowingVesselName = Convert.ToString(objDataRow("Towing_Vessel_Name"))
            objStructure.LoadingNextPort = Convert.ToString(objDataRow("Loading_Next_Port"))
            objStructure.LoadingFinalPort = Convert.ToString(objDataRow("Loading_Final_Port"))
            If IsDBNull(objDataRow("Departure_Date")) Then
                objStructure.DepartureDate = CalnoRixConstant.MinDate()
            Else
                objStructure.DepartureDate = Convert.ToDateTime(objDataRow("Departure_Date"))
            End If

            objStructure.DischargePort = Convert.ToString(objDataRow("Discharge_Port"))
            objStructure.FinalDestinationCountry = Convert.ToString(objDataRow("Final_Destination_Country"))
            ' Among the non-date columns, only Complete_Indicator gets a NULL check, and NULL
            ' becomes False. Otherwise Convert.ToBoolean gives False for 0 and True for any other
            ' number, matching the 1 and 0 that Save and Update write. A stored Boolean passes
            ' through unchanged.
            If IsDBNull(objDataRow("Complete_Indicator")) Then
                objStructure.CompleteIndicator = False
            Else
                objStructure.CompleteIndicator = Convert.ToBoolean(objDataRow("Complete_Indicator"))
            End If

            objStructure.TaskID = Convert.ToString(objDataRow("Task_ID"))
            ' Time_Stamp records when the row was last written by Save or Update, since both bind
            ' Date.Now. A NULL time stamp becomes CalnoRixConstant.MinDate(), as the date columns
            ' do.
            If IsDBNull(objDataRow("Time_Stamp")) Then
                objStructure.TimeStamp = CalnoRixConstant.MinDate()
            Else
                objStructure.TimeStamp = Convert.ToDateTime(objDataRow("Time_Stamp"))
            End If
            objDataRow = Nothing
        End If
        objDataSet = Nothing

        Return objStructure
    End Function
#Region "Transaction"

    ''' <summary>
    ''' Reads the four-key row through the caller's MySQL transaction, so it sees changes that
    ''' transaction has made but not yet committed. The column mapping matches the plain Load,
    ''' including the exceptions for NULL numeric columns.
    ''' </summary>
    <CLSCompliantAttribute(False)> _
    Public Overloads Function Load(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strDirection As String) As structTransport Implements ITransport.Load
        Dim objCommand As New MySqlCommand
        Dim objDataAdapter As New MySqlDataAdapter(objCommand)
        Dim objDataSet As New DataSet
        Dim objDataRow As DataRow
        Dim objStructure As New structTransport
        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_TRANSPORT WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Direction = ?Direction)"

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Direction", strDirection)

            End With
            ' Fill runs on tr's connection, which must already be open. A MySqlException is logged
            ' and leaves the DataSet without a table, which the check below turns into a default
            ' structure.
            objDataAdapter.Fill(objDataSet)
            objCommand = Nothing
        Catch objException As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(objException)
        Catch ex As Exception
            Throw ex
        End Try
        If objDataSet.Tables.Count > 0 AndAlso objDataSet.Tables(0).Rows.Count > 0 Then
            objDataRow = objDataSet.Tables(0).Rows(0)
            objStructure.JobNumber = Convert.ToString(objDataRow("Job_Number"))
            objStructure.CRNumber = Convert.ToString(objDataRow("CR_Number"))
            objStructure.UserID = Convert.ToString(objDataRow("User_ID"))
            objStructure.SequenceNumber = Convert.ToInt32(objDataRow("Sequence_Number"))
            objStructure.Direction = Convert.ToString(objDataRow("Direction"))
            objStructure.TransportModeCode = Convert.ToString(objDataRow("Transport_Mode_Code"))
            objStructure.TransportID = Convert.ToString(objDataRow("Transport_ID"))
            objStructure.VesselName = Convert.ToString(objDataRow("Vessel_Name"))
            objStructure.MAWBOUCROBLNumber = Convert.ToString(objDataRow("MAWBOUCROBL_Number"))
            objStructure.VesselLocationShortCode = Convert.ToString(objDataRow("Vessel_Location_Short_Code"))
            objStructure.VesselLocationCode = Convert.ToString(objDataRow("Vessel_Location_Code"))
            objStructure.VesselLocationName = Convert.ToString(objDataRow("Vessel_Location_Name"))

            ' A NULL date becomes CalnoRixConstant.MinDate().
            If IsDBNull(objDataRow("Arrival_Date")) Then
                objStructure.ArrivalDate = CalnoRixConstant.MinDate()
            Else
                objStructure.ArrivalDate = Convert.ToDateTime(objDataRow("Arrival_Date"))
            End If
            objStructure.LoadingPort = Convert.ToString(objDataRow("Loading_Port"))
            objStructure.VesselType = Convert.ToString(objDataRow("Vessel_Type"))
            objStructure.NetRegisterTonnage = Convert.ToDouble(objDataRow("Net_Register_Tonnage"))
            objStructure.VesselNationality = Convert.ToString(objDataRow("Vessel_Nationality"))
            objStructure.TowingVesselID = Convert.ToString(objDataRow("Towing_Vessel_ID"))
            objStructure.TowingVesselName = Convert.ToString(objDataRow("Towing_Vessel_Name"))
            objStructure.LoadingNextPort = Convert.ToString(objDataRow("Loading_Next_Port"))
            objStructure.LoadingFinalPort = Convert.ToString(objDataRow("Loading_Final_Port"))
            If IsDBNull(objDataRow("Departure_Date")) Then
                objStructure.DepartureDate = CalnoRixConstant.MinDate()
            Else
                objStructure.DepartureDate = Convert.ToDateTime(objDataRow("Departure_Date"))
            End If

            objStructure.DischargePort = Convert.ToString(objDataRow("Discharge_Port"))
            objStructure.FinalDestinationCountry = Convert.ToString(objDataRow("Final_Destination_Country"))
            If IsDBNull(objDataRow("Complete_Indicator")) Then
                objStructure.CompleteIndicator = False
            Else
                objStructure.CompleteIndicator = Convert.ToBoolean(objDataRow("Complete_Indicator"))
            End If

            objStructure.TaskID = Convert.ToString(objDataRow("Task_ID"))
            If IsDBNull(objDataRow("Time_Stamp")) Then
                objStructure.TimeStamp = CalnoRixConstant.MinDate()
            Else
                objStructure.TimeStamp = Convert.ToDateTime(objDataRow("Time_Stamp"))
            End If
            objDataRow = Nothing
        End If
        objDataSet = Nothing
        Return objStructure
    End Function
    ''' <summary>
    ''' This is the SQL Server transactional load. With the NOLOCK hint, the read also sees
    ''' uncommitted rows from other sessions, in addition to this transaction's own changes.
    ''' </summary>
    <CLSCompliantAttribute(False)> _
    Public Overloads Function Load(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strDirection As String) As structTransport Implements ITransport.Load
        Dim objCommand As New SqlCommand
        Dim objDataAdapter As New SqlDataAdapter(objCommand)
        Dim objDataSet As New DataSet
        Dim objDataRow As DataRow
        Dim objStructure As New structTransport
        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_TRANSPORT WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Direction = @Direction)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Direction", strDirection)
            End With
            objDataAdapter.Fill(objDataSet)
            objCommand = Nothing
        Catch objException As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Transport - Database SQL General Error.  Error has been logged.", "Load Transport")
            Else
                MessageBox.Show("Transport - " & mstrErrorMessage, "Load Transport")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(objException)
        Catch ex As Exception
            Throw ex
        End Try
        If objDataSet.Tables.Count > 0 AndAlso objDataSet.Tables(0).Rows.Count > 0 Then
            objDataRow = objDataSet.Tables(0).Rows(0)
            objStructure.JobNumber = Convert.ToString(objDataRow("Job_Number"))
            objStructure.CRNumber = Convert.ToString(objDataRow("CR_Number"))
            objStructure.UserID = Convert.ToString(objDataRow("User_ID"))
            objStructure.SequenceNumber = Convert.ToInt32(objDataRow("Sequence_Number"))
            objStructure.Direction = Convert.ToString(objDataRow("Direction"))
            objStructure.TransportModeCode = Convert.ToString(objDataRow("Transport_Mode_Code"))
            objStructure.TransportID = Convert.ToString(objDataRow("Transport_ID"))
            objStructure.VesselName = Convert.ToString(objDataRow("Vessel_Name"))
            objStructure.MAWBOUCROBLNumber = Convert.ToString(objDataRow("MAWBOUCROBL_Number"))
            objStructure.VesselLocationShortCode = Convert.ToString(objDataRow("Vessel_Location_Short_Code"))
            objStructure.VesselLocationCode = Convert.ToString(objDataRow("Vessel_Location_Code"))
            objStructure.VesselLocationName = Convert.ToString(objDataRow("Vessel_Location_Name"))

            ' A NULL date becomes CalnoRixConstant.MinDate().
            If IsDBNull(objDataRow("Arrival_Date")) Then
                objStructure.ArrivalDate = CalnoRixConstant.MinDate()
            Else
                objStructure.ArrivalDate = Convert.ToDateTime(objDataRow("Arrival_Date"))
            End If
            objStructure.LoadingPort = Convert.ToString(objDataRow("Loading_Port"))
            objStructure.VesselType = Convert.ToString(objDataRow("Vessel_Type"))
            objStructure.NetRegisterTonnage = Convert.ToDouble(objDataRow("Net_Register_Tonnage"))
            objStructure.VesselNationality = Convert.ToString(objDataRow("Vessel_Nationality"))
            objStructure.TowingVesselID = Convert.ToString(objDataRow("Towing_Vessel_ID"))
            objStructure.TowingVesselName = Convert.ToString(objDataRow("Towing_Vessel_Name"))
            objStructure.LoadingNextPort = Convert.ToString(objDataRow("Loading_Next_Port"))
            objStructure.LoadingFinalPort = Convert.ToString(objDataRow("Loading_Final_Port"))
            If IsDBNull(objDataRow("Departure_Date")) Then
                objStructure.DepartureDate = CalnoRixConstant.MinDate()
            Else
                objStructure.DepartureDate = Convert.ToDateTime(objDataRow("Departure_Date"))
            End If

            objStructure.DischargePort = Convert.ToString(objDataRow("Discharge_Port"))
            objStructure.FinalDestinationCountry = Convert.ToString(objDataRow("Final_Destination_Country"))
            If IsDBNull(objDataRow("Complete_Indicator")) Then
                objStructure.CompleteIndicator = False
            Else
                objStructure.CompleteIndicator = Convert.ToBoolean(objDataRow("Complete_Indicator"))
            End If

            objStructure.TaskID = Convert.ToString(objDataRow("Task_ID"))
            If IsDBNull(objDataRow("Time_Stamp")) Then
                objStructure.TimeStamp = CalnoRixConstant.MinDate()
            Else
                objStructure.TimeStamp = Convert.ToDateTime(objDataRow("Time_Stamp"))
            End If
            objDataRow = Nothing
        End If
        objDataSet = Nothing
        Return objStructure
    End Function
    ''' <summary>
    ''' This SQLite transactional load uses the same column mapping. Its query text carries no table
    ''' hint, and that is the only way it differs from the SQL Server text.
    ''' </summary>
    <CLSCompliantAttribute(False)> _
    Public Overloads Function Load(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strDirection As String) As structTransport Implements ITransport.Load
        Dim objCommand As New SQLiteCommand
        Dim objDataAdapter As New SQLiteDataAdapter(objCommand)
        Dim objDataSet As New DataSet
        Dim objDataRow As DataRow
        Dim objStructure As New structTransport
        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_TRANSPORT WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Direction = @Direction)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Direction", strDirection)
            End With
            objDataAdapter.Fill(objDataSet)
            objCommand = Nothing
        Catch objException As SQLiteException
            MessageBox.Show("Transport - " & objException.Message, "Load Transport")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(objException)
        Catch ex As Exception
            Throw ex
        End Try
        If objDataSet.Tables.Count > 0 AndAlso objDataSet.Tables(0).Rows.Count > 0 Then
            objDataRow = objDataSet.Tables(0).Rows(0)
            objStructure.JobNumber = Convert.ToString(objDataRow("Job_Number"))
            objStructure.CRNumber = Convert.ToString(objDataRow("CR_Number"))
            objStructure.UserID = Convert.ToString(objDataRow("User_ID"))
            objStructure.SequenceNumber = Convert.ToInt32(objDataRow("Sequence_Number"))
            objStructure.Direction = Convert.ToString(objDataRow("Direction"))
            objStructure.TransportModeCode = Convert.ToString(objDataRow("Transport_Mode_Code"))
            objStructure.TransportID = Convert.ToString(objDataRow("Transport_ID"))
            objStructure.VesselName = Convert.ToString(objDataRow("Vessel_Name"))
            objStructure.MAWBOUCROBLNumber = Convert.ToString(objDataRow("MAWBOUCROBL_Number"))
            objStructure.VesselLocationShortCode = Convert.ToString(objDataRow("Vessel_Location_Short_Code"))
            objStructure.VesselLocationCode = Convert.ToString(objDataRow("Vessel_Location_Code"))
            objStructure.VesselLocationName = Convert.ToString(objDataRow("Vessel_Location_Name"))

            ' A NULL date becomes CalnoRixConstant.MinDate().
            If IsDBNull(objDataRow("Arrival_Date")) Then
                objStructure.ArrivalDate = CalnoRixConstant.MinDate()
            Else
                objStructure.ArrivalDate = Convert.ToDateTime(objDataRow("Arrival_Date"))
            End If
            objStructure.LoadingPort = Convert.ToString(objDataRow("Loading_Port"))
            objStructure.VesselType = Convert.ToString(objDataRow("Vessel_Type"))
            objStructure.NetRegisterTonnage = Convert.ToDouble(objDataRow("Net_Register_Tonnage"))
            objStructure.VesselNationality = Convert.ToString(objDataRow("Vessel_Nationality"))
            objStructure.TowingVesselID = Convert.ToString(objDataRow("Towing_Vessel_ID"))
            objStructure.TowingVesselName = Convert.ToString(objDataRow("Towing_Vessel_Name"))
            objStructure.LoadingNextPort = Convert.ToString(objDataRow("Loading_Next_Port"))
            objStructure.LoadingFinalPort = Convert.ToString(objDataRow("Loading_Final_Port"))
            If IsDBNull(objDataRow("Departure_Date")) Then
                objStructure.DepartureDate = CalnoRixConstant.MinDate()
            Else
                objStructure.DepartureDate = Convert.ToDateTime(objDataRow("Departure_Date"))
            End If

            objStructure.DischargePort = Convert.ToString(objDataRow("Discharge_Port"))
            objStructure.FinalDestinationCountry = Convert.ToString(objDataRow("Final_Destination_Country"))
            If IsDBNull(objDataRow("Complete_Indicator")) Then
                objStructure.CompleteIndicator = False
            Else
                objStructure.CompleteIndicator = Convert.ToBoolean(objDataRow("Complete_Indicator"))
            End If

            objStructure.TaskID = Convert.ToString(objDataRow("Task_ID"))
            If IsDBNull(objDataRow("Time_Stamp")) Then
                objStructure.TimeStamp = CalnoRixConstant.MinDate()
            Else
                objStructure.TimeStamp = Convert.ToDateTime(objDataRow("Time_Stamp"))
            End If
            objDataRow = Nothing
        End If
        objDataSet = Nothing
        Return objStructure
    End Function

#End Region
#End Region

#Region " LoadRecords "

    ''' <summary>
    ''' Returns the rows for a job, CR number and user across both directions as a DataSet, whereas
    ''' Load maps one direction's row into a structure. The rows are in the first table. After an
    ''' unknown database type or a provider error there may be no first table, so Tables.Count needs
    ''' checking before Tables(0) is read.
    ''' </summary>
    Public Overloads Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As System.Data.DataSet Implements ITransport.LoadRecords
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Dim objDataSet As New DataSet()
        Select Case strDBType
            Case "MySQL"
                Dim sql_Connection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New MySqlConnection(sql_Connection)
                Dim objCommand As New MySqlCommand
                Dim objDataAdapter As New MySqlDataAdapter(objCommand)

                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRANSPORT WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    objDataAdapter.Fill(objDataSet)
                    objCommand = Nothing
                    conn.Close()
                Catch objException As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New SqlConnection(strConnection)
                Dim objCommand As New SqlCommand
                Dim objDataAdapter As New SqlDataAdapter(objCommand)
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRANSPORT WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    objDataAdapter.Fill(objDataSet)
                    objCommand = Nothing
                    conn.Close()
                Catch objException As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Transport - Database SQL General Error.  Error has been logged.", "Load Transport")
                    Else
                        MessageBox.Show("Transport - " & mstrErrorMessage, "Load Transport")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case "SQLite"

                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New SQLiteConnection(strConnection)
                Dim objCommand As New SQLiteCommand
                Dim objDataAdapter As New SQLiteDataAdapter(objCommand)

                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRANSPORT WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    objDataAdapter.Fill(objDataSet)
                    objCommand = Nothing
                    conn.Close()
                Catch objException As SQLiteException
                    MessageBox.Show("Transport - " & objException.Message, "Load Transport")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return objDataSet
    End Function
    ''' <summary>
    ''' Returns the rows matching all four keys as a DataSet. There are branches only for SQL Server
    ''' and SQLite. With a MySQL configuration it shows the configuration prompt and returns a
    ''' DataSet with no tables.
    ''' </summary>
    Public Overloads Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strDirection As String) As System.Data.DataSet Implements ITransport.LoadRecords
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Dim objDataSet As New DataSet()
        Select Case strDBType
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New SqlConnection(strConnection)
                Dim objCommand As New SqlCommand
                Dim objDataAdapter As New SqlDataAdapter(objCommand)
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        ' The text uses lower-case "and" and has no spaces around the last "=".
                        ' SQL treats both forms the same as in the three-key query.
                        .CommandText = "SELECT * FROM TTEC_TED_TRANSPORT WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID and Direction=@Direction)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Direction", strDirection)
                    End With
                    objDataAdapter.Fill(objDataSet)
                    objCommand = Nothing
                    conn.Close()
                Catch objException As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Transport - Database SQL General Error.  Error has been logged.", "Load Transport")
                    Else
                        MessageBox.Show("Transport - " & mstrErrorMessage, "Load Transport")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case "SQLite"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New SQLiteConnection(strConnection)
                Dim objCommand As New SQLiteCommand
                Dim objDataAdapter As New SQLiteDataAdapter(objCommand)

                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRANSPORT WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID and Direction=@Direction)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Direction", strDirection)
                    End With
                    objDataAdapter.Fill(objDataSet)
                    objCommand = Nothing
                    conn.Close()
                Catch objException As SQLiteException
                    MessageBox.Show("Transport - " & objException.Message, "Load Transport")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return objDataSet
    End Function

    ''' <summary>
    ''' Selects every row whose Arrival_Date or Departure_Date falls between dStartDate and dEndDate
    ''' inclusive; either date in range is enough. For a range of 1 to 31 March, a row arriving 28
    ''' February and departing 2 March is returned. One arriving and departing in April is not.
    ''' MySQL has no branch and goes to the configuration prompt.
    ''' </summary>
    Public Overloads Function LoadRecords(ByVal dStartDate As Date, ByVal dEndDate As Date) As System.Data.DataSet Implements ITransport.LoadRecords
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Dim objDataSet As New DataSet()
        Select Case strDBType
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New SqlConnection(strConnection)
                Dim objCommand As New SqlCommand
                Dim objDataAdapter As New SqlDataAdapter(objCommand)
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        ' Both bounds compare full date-and-time values. An end date of 31 March
                        ' at midnight therefore excludes a row dated 31 March 14:00. Rows whose
                        ' dates were saved as CalnoRixConstant.MinDate() match only if the range
                        ' reaches that value.
                        .CommandText = "SELECT * FROM TTEC_TED_TRANSPORT WITH(NOLOCK) " & _
                                       "WHERE (Arrival_date>= @Arrival_Start_Date AND Arrival_date<=@Arrival_End_Date) OR " & _
                                       "(Departure_date>= @Departure_Start_Date AND Departure_date<=@Departure_End_Date)"

                        ' The same two dates are bound twice under separate names, once for the
                        ' arrival test and once for the departure test, because each placeholder
                        ' in the text has its own parameter.
                        .Parameters.AddWithValue("@Arrival_Start_Date", dStartDate)
                        .Parameters.AddWithValue("@Arrival_End_Date", dEndDate)
                        .Parameters.AddWithValue("@Departure_Start_Date", dStartDate)
                        .Parameters.AddWithValue("@Departure_End_Date", dEndDate)
                    End With
                    objDataAdapter.Fill(objDataSet)
                    objCommand = Nothing
                    conn.Close()
                Catch objException As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Transport - Database SQL General Error.  Error has been logged.", "Load Transport")
                    Else
                        MessageBox.Show("Transport - " & mstrErrorMessage, "Load Transport")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case "SQLite"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New SQLiteConnection(strConnection)
                Dim objCommand As New SQLiteCommand
                Dim objDataAdapter As New SQLiteDataAdapter(objCommand)

                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRANSPORT " & _
                                       "WHERE (Arrival_date>= @Arrival_Start_Date AND Arrival_date<=@Arrival_End_Date) OR " & _
                                       "(Departure_date>= @Departure_Start_Date AND Departure_date<=@Departure_End_Date)"


                        .Parameters.AddWithValue("@Arrival_Start_Date", dStartDate)
                        .Parameters.AddWithValue("@Arrival_End_Date", dEndDate)
                        .Parameters.AddWithValue("@Departure_Start_Date", dStartDate)
                        .Parameters.AddWithValue("@Departure_End_Date", dEndDate)
                    End With
                    objDataAdapter.Fill(objDataSet)
                    objCommand = Nothing
                    conn.Close()
                Catch objException As SQLiteException
                    MessageBox.Show("Transport - " & objException.Message, "Load Transport")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return objDataSet
    End Function

#Region "Transaction"

    ''' <summary>
    ''' Reads the three-key rows through the caller's MySQL transaction and returns a DataSet. There
    ''' are no transactional overloads for the direction or date-range queries.
    ''' </summary>
    <CLSCompliantAttribute(False)> _
    Public Overloads Function LoadRecords(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String) As System.Data.DataSet Implements ITransport.LoadRecords
        Dim objCommand As New MySqlCommand
        Dim objDataAdapter As New MySqlDataAdapter(objCommand)
        Dim objDataSet As New DataSet
        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_TRANSPORT WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With
            objDataAdapter.Fill(objDataSet)
            objCommand = Nothing
        Catch objException As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(objException)
        Catch ex As Exception
            Throw ex
        End Try
        Return objDataSet
    End Function
    ''' <summary>
    ''' This SQL Server transactional read is enlisted in tr. The NOLOCK hint lets it return other
    ''' sessions' uncommitted rows as well.
    ''' </summary>
    <CLSCompliantAttribute(False)> _
    Public Overloads Function LoadRecords(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String) As System.Data.DataSet Implements ITransport.LoadRecords
        Dim objCommand As New SqlCommand
        Dim objDataAdapter As New SqlDataAdapter(objCommand)
        Dim objDataSet As New DataSet
        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_TRANSPORT WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            objDataAdapter.Fill(objDataSet)
            objCommand = Nothing
        Catch objException As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Transport - Database SQL General Error.  Error has been logged.", "Load Transport")
            Else
                MessageBox.Show("Transport - " & mstrErrorMessage, "Load Transport")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(objException)
        Catch ex As Exception
            Throw ex
        End Try
        Return objDataSet
    End Function
    ''' <summary>
    ''' This SQLite transactional read returns a DataSet. On a provider error the DataSet is
    ''' returned without a table after the message and logging.
    ''' </summary>
    <CLSCompliantAttribute(False)> _
    Public Overloads Function LoadRecords(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
       ByVal strUserID As String) As System.Data.DataSet Implements ITransport.LoadRecords
        Dim objCommand As New SQLiteCommand
        Dim objDataAdapter As New SQLiteDataAdapter(objCommand)
        Dim objDataSet As New DataSet
        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_TRANSPORT WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            objDataAdapter.Fill(objDataSet)
            objCommand = Nothing
        Catch objException As SQLiteException
            MessageBox.Show("Transport - " & objException.Message, "Load Transport")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(objException)
        Catch ex As Exception
            Throw ex
        End Try
        Return objDataSet
    End Function

#End Region
#End Region

#Region " Save "
    ''' <summary>
    ''' Inserts one new row built from sTransport. It does not look for an existing row first, so
    ''' whether a second insert with the same keys fails depends on the table's own constraints.
    ''' </summary>
    Public Overloads Sub Save(ByVal sTransport As structTransport) Implements ITransport.Save
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        ' Each value passes through its property setter before binding. A rejected value is
        ' recorded in mobjBusErr and the old field value stays. Save never reads mobjBusErr, so
        ' the insert goes ahead with that old value rather than the rejected one.
        JobNumber = sTransport.JobNumber
        CRNumber = sTransport.CRNumber
        UserID = sTransport.UserID
        ' A non-zero sequence number is kept. Zero becomes 1 when the structure's direction is
        ' exactly "IN", and 2 for any other direction, including empty. For example, "OUT" with 0
        ' saves 2, and "IN" with 5 saves 5. The test reads sTransport.Direction, because the
        ' Direction property is only set afterwards.
        If Not sTransport.SequenceNumber = 0 Then
            SequenceNumber = sTransport.SequenceNumber
        Else
            If sTransport.Direction = "IN" Then
                SequenceNumber = 1
            Else
                SequenceNumber = 2
            End If
        End If
        Direction = sTransport.Direction
        TransportModeCode = sTransport.TransportModeCode
        TransportID = sTransport.TransportID
        VesselName = sTransport.VesselName
        MAWBOUCROBLNumber = sTransport.MAWBOUCROBLNumber
        VesselLocationShortCode = sTransport.VesselLocationShortCode
        VesselLocationCode = sTransport.VesselLocationCode
        VesselLocationName = sTransport.VesselLocationName
        ' The date and Boolean setters have no checks, so these values reach the INSERT exactly as
        ' the structure holds them.
        ArrivalDate = sTransport.ArrivalDate
        LoadingPort = sTransport.LoadingPort
        VesselType = sTransport.VesselType
        NetRegisterTonnage = sTransport.NetRegisterTonnage
        VesselNationality = sTransport.VesselNationality
        TowingVesselID = sTransport.TowingVesselID
        TowingVesselName = sTransport.TowingVesselName
        LoadingNextPort = sTransport.LoadingNextPort
        LoadingFinalPort = sTransport.LoadingFinalPort
        DepartureDate = sTransport.DepartureDate
        DischargePort = sTransport.DischargePort
        FinalDestinationCountry = sTransport.FinalDestinationCountry
        CompleteIndicator = sTransport.CompleteIndicator
        TaskID = sTransport.TaskID
        TimeStamp = sTransport.TimeStamp
        Select Case strDBType
            Case "MySQL"
                Dim sql_Connection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New MySqlConnection(sql_Connection)
                Dim objCommand As New MySqlCommand

                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        ' The column list and the VALUES list must stay in step: 27 columns, each
                        ' with a matching ?name. Adding a column means adding it to both lists and
                        ' binding it below, here and in the other five INSERT texts.
                        .CommandText = "INSERT INTO TTEC_TED_TRANSPORT ( Job_Number, CR_Number, User_ID, Sequence_Number, " & _
                            "Direction, Transport_Mode_Code, Transport_ID, Vessel_Name, MAWBOUCROBL_Number, Vessel_Location_Short_Code, " & _
                            "Vessel_Location_Code, Vessel_Location_Name, Arrival_Date, Loading_Port, Vessel_Type, " & _
                            "Net_Register_Tonnage, Vessel_Nationality, Towing_Vessel_ID, Towing_Vessel_Name, " & _
                            "Loading_Next_Port, Loading_Final_Port, Departure_Date, Discharge_Port, " & _
                            "Final_Destination_Country, Complete_Indicator, Task_ID, Time_Stamp) " & _
                            "VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Sequence_Number, " & _
                            "?Direction, ?Transport_Mode_Code, ?Transport_ID, ?Vessel_Name, ?MAWBOUCROBL_Number, ?Vessel_Location_Short_Code, " & _
                            "?Vessel_Location_Code, ?Vessel_Location_Name, ?Arrival_Date, ?Loading_Port, ?Vessel_Type, " & _
                            "?Net_Register_Tonnage, ?Vessel_Nationality, ?Towing_Vessel_ID, ?Towing_Vessel_Name, " & _
                            "?Loading_Next_Port, ?Loading_Final_Port, ?Departure_Date, ?Discharge_Port, " & _
                            "?Final_Destination_Country, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"

                        ' Parameters are bound from the properties, not from sTransport. The
                        ' sequence-number default and any fallback to an earlier value are
                        ' therefore what gets written.
                        .Parameters.Add("?Job_Number", JobNumber)
                        .Parameters.Add("?CR_Number", CRNumber)
                        .Parameters.Add("?User_ID", UserID)
                        .Parameters.Add("?Sequence_Number", SequenceNumber)
                        .Parameters.Add("?Direction", Direction)
                        .Parameters.Add("?Transport_Mode_Code", TransportModeCode)
                        .Parameters.Add("?Transport_ID", TransportID)
                        .Parameters.Add("?Vessel_Name", VesselName)
                        .Parameters.Add("?MAWBOUCROBL_Number", MAWBOUCROBLNumber)
                        .Parameters.Add("?Vessel_Location_Short_Code", VesselLocationShortCode)
                        .Parameters.Add("?Vessel_Location_Code", VesselLocationCode)
                        .Parameters.Add("?Vessel_Location_Name", VesselLocationName)
                        .Parameters.Add("?Arrival_Date", ArrivalDate)
                        .Parameters.Add("?Loading_Port", LoadingPort)
                        .Parameters.Add("?Vessel_Type", VesselType)
                        .Parameters.Add("?Net_Register_Tonnage", NetRegisterTonnage)
                        .Parameters.Add("?Vessel_Nationality", VesselNationality)
                        .Parameters.Add("?Towing_Vessel_ID", TowingVesselID)
                        .Parameters.Add("?Towing_Vessel_Name", TowingVesselName)
                        .Parameters.Add("?Loading_Next_Port", LoadingNextPort)
                        .Parameters.Add("?Loading_Final_Port", LoadingFinalPort)
                        .Parameters.Add("?Departure_Date", DepartureDate)
                        .Parameters.Add("?Discharge_Port", DischargePort)
                        .Parameters.Add("?Final_Destination_Country", FinalDestinationCountry)
                        ' Complete_Indicator is bound as the integer 1 or 0 rather than as a
                        ' Boolean, in every provider and in Update as well. Load reads it back
                        ' with Convert.ToBoolean.
                        If CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' The insert time comes from Date.Now: the local clock of the machine
                        ' running this code, read when the parameter is bound. It does not come
                        ' from the database server or from sTransport.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    objCommand = Nothing
                    conn.Close()
                Catch objException As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New SqlConnection(strConnection)
                Dim objCommand As New SqlCommand

                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        ' The SQL Server INSERT lists the same 27 columns in the same order as the
                        ' MySQL one, with @ placeholders. The table name carries no hint.
                        .CommandText = "INSERT INTO TTEC_TED_TRANSPORT ( Job_Number, CR_Number, User_ID, Sequence_Number, " & _
                            "Direction, Transport_Mode_Code, Transport_ID, Vessel_Name, MAWBOUCROBL_Number, Vessel_Location_Short_Code, " & _
                            "Vessel_Location_Code, Vessel_Location_Name, Arrival_Date, Loading_Port, Vessel_Type, " & _
                            "Net_Register_Tonnage, Vessel_Nationality, Towing_Vessel_ID, Towing_Vessel_Name, " & _
                            "Loading_Next_Port, Loading_Final_Port, Departure_Date, Discharge_Port, " & _
                            "Final_Destination_Country, Complete_Indicator, Task_ID, Time_Stamp) " & _
                            "VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, " & _
                            "@Direction, @Transport_Mode_Code, @Transport_ID, @Vessel_Name, @MAWBOUCROBL_Number, @Vessel_Location_Short_Code, " & _
                            "@Vessel_Location_Code, @Vessel_Location_Name, @Arrival_Date, @Loading_Port, @Vessel_Type, " & _
                            "@Net_Register_Tonnage, @Vessel_Nationality, @Towing_Vessel_ID, @Towing_Vessel_Name, " & _
                            "@Loading_Next_Port, @Loading_Final_Port, @Departure_Date, @Discharge_Port, " & _
                            "@Final_Destination_Country, @Complete_Indicator, @Task_ID, @Time_Stamp)"

                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Direction", Direction)
                        .Parameters.AddWithValue("@Transport_Mode_Code", TransportModeCode)
                        .Parameters.AddWithValue("@Transport_ID", TransportID)
                        .Parameters.AddWithValue("@Vessel_Name", VesselName)
                        .Parameters.AddWithValue("@MAWBOUCROBL_Number", MAWBOUCROBLNumber)
                        .Parameters.AddWithValue("@Vessel_Location_Short_Code", VesselLocationShortCode)
                        .Parameters.AddWithValue("@Vessel_Location_Code", VesselLocationCode)
                        .Parameters.AddWithValue("@Vessel_Location_Name", VesselLocationName)
                        .Parameters.AddWithValue("@Arrival_Date", ArrivalDate)
                        .Parameters.AddWithValue("@Loading_Port", LoadingPort)
                        .Parameters.AddWithValue("@Vessel_Type", VesselType)
                        .Parameters.AddWithValue("@Net_Register_Tonnage", NetRegisterTonnage)
                        .Parameters.AddWithValue("@Vessel_Nationality", VesselNationality)
                        .Parameters.AddWithValue("@Towing_Vessel_ID", TowingVesselID)
                        .Parameters.AddWithValue("@Towing_Vessel_Name", TowingVesselName)
                        .Parameters.AddWithValue("@Loading_Next_Port", LoadingNextPort)
                        .Parameters.AddWithValue("@Loading_Final_Port", LoadingFinalPort)
                        .Parameters.AddWithValue("@Departure_Date", DepartureDate)
                        .Parameters.AddWithValue("@Discharge_Port", DischargePort)
                        .Parameters.AddWithValue("@Final_Destination_Country", FinalDestinationCountry)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    objCommand = Nothing
                    conn.Close()
                Catch objException As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The SQL Server insert error is shown under the caption "Save Transport",
                        ' with the mapped or general text, and then logged. As in the MySQL
                        ' branch, it is not rethrown.
                        MessageBox.Show("Transport - Database SQL General Error.  Error has been logged.", "Save Transport")
                    Else
                        MessageBox.Show("Transport - " & mstrErrorMessage, "Save Transport")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case "SQLite"

                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New SQLiteConnection(strConnection)
                Dim objCommand As New SQLiteCommand

                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        ' The SQLite INSERT text matches the SQL Server one. Values are bound with
                        ' AddWithValue, so the SQLite provider decides how each value, including
                        ' the dates, is stored.
                        .CommandText = "INSERT INTO TTEC_TED_TRANSPORT ( Job_Number, CR_Number, User_ID, Sequence_Number, " & _
                            "Direction, Transport_Mode_Code, Transport_ID, Vessel_Name, MAWBOUCROBL_Number, Vessel_Location_Short_Code, " & _
                            "Vessel_Location_Code, Vessel_Location_Name, Arrival_Date, Loading_Port, Vessel_Type, " & _
                            "Net_Register_Tonnage, Vessel_Nationality, Towing_Vessel_ID, Towing_Vessel_Name, " & _
                            "Loading_Next_Port, Loading_Final_Port, Departure_Date, Discharge_Port, " & _
                            "Final_Destination_Country, Complete_Indicator, Task_ID, Time_Stamp) " & _
                            "VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, " & _
                            "@Direction, @Transport_Mode_Code, @Transport_ID, @Vessel_Name, @MAWBOUCROBL_Number, @Vessel_Location_Short_Code, " & _
                            "@Vessel_Location_Code, @Vessel_Location_Name, @Arrival_Date, @Loading_Port, @Vessel_Type, " & _
                            "@Net_Register_Tonnage, @Vessel_Nationality, @Towing_Vessel_ID, @Towing_Vessel_Name, " & _
                            "@Loading_Next_Port, @Loading_Final_Port, @Departure_Date, @Discharge_Port, " & _
                            "@Final_Destination_Country, @Complete_Indicator, @Task_ID, @Time_Stamp)"

                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Direction", Direction)
                        .Parameters.AddWithValue("@Transport_Mode_Code", TransportModeCode)
                        .Parameters.AddWithValue("@Transport_ID", TransportID)
                        .Parameters.AddWithValue("@Vessel_Name", VesselName)
                        .Parameters.AddWithValue("@MAWBOUCROBL_Number", MAWBOUCROBLNumber)
                        .Parameters.AddWithValue("@Vessel_Location_Short_Code", VesselLocationShortCode)
                        .Parameters.AddWithValue("@Vessel_Location_Code", VesselLocationCode)
                        .Parameters.AddWithValue("@Vessel_Location_Name", VesselLocationName)
                        .Parameters.AddWithValue("@Arrival_Date", ArrivalDate)
                        .Parameters.AddWithValue("@Loading_Port", LoadingPort)
                        .Parameters.AddWithValue("@Vessel_Type", VesselType)
                        .Parameters.AddWithValue("@Net_Register_Tonnage", NetRegisterTonnage)
                        .Parameters.AddWithValue("@Vessel_Nationality", VesselNationality)
                        .Parameters.AddWithValue("@Towing_Vessel_ID", TowingVesselID)
                        .Parameters.AddWithValue("@Towing_Vessel_Name", TowingVesselName)
                        .Parameters.AddWithValue("@Loading_Next_Port", LoadingNextPort)
                        .Parameters.AddWithValue("@Loading_Final_Port", LoadingFinalPort)
                        .Parameters.AddWithValue("@Departure_Date", DepartureDate)
                        .Parameters.AddWithValue("@Discharge_Port", DischargePort)
                        .Parameters.AddWithValue("@Final_Destination_Country", FinalDestinationCountry)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    objCommand = Nothing
                    conn.Close()
                Catch objException As SQLiteException
                    MessageBox.Show("Transport - " & objException.Message, "Save Transport")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case Else
                ' With no recognised database type nothing is inserted. The property assignments
                ' above have already run, though, and may have added entries to mobjBusErr.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

#Region "Transaction"

    ''' <summary>
    ''' Inserts the row inside the caller's MySQL transaction, with the same field copying,
    ''' sequence-number default, 1 or 0 flag and Date.Now time stamp as the plain Save. The
    ''' connection must be open and stays open. Committing or rolling back tr is left to the caller.
    ''' </summary>
    <CLSCompliantAttribute(False)> _
    Public Overloads Sub Save(ByVal tr As MySqlTransaction, ByVal sTransport As structTransport) Implements ITransport.Save
        Dim objCommand As New MySqlCommand
        JobNumber = sTransport.JobNumber
        CRNumber = sTransport.CRNumber
        UserID = sTransport.UserID
        If Not sTransport.SequenceNumber = 0 Then
            SequenceNumber = sTransport.SequenceNumber
        Else
            If sTransport.Direction = "IN" Then
                SequenceNumber = 1
            Else
                SequenceNumber = 2
            End If
        End If
        Direction = sTransport.Direction
        TransportModeCode = sTransport.TransportModeCode
        TransportID = sTransport.TransportID
        VesselName = sTransport.VesselName
        MAWBOUCROBLNumber = sTransport.MAWBOUCROBLNumber
        VesselLocationShortCode = sTransport.VesselLocationShortCode
        VesselLocationCode = sTransport.VesselLocationCode
        VesselLocationName = sTransport.VesselLocationName
        ArrivalDate = sTransport.ArrivalDate
        LoadingPort = sTransport.LoadingPort
        VesselType = sTransport.VesselType
        NetRegisterTonnage = sTransport.NetRegisterTonnage
        VesselNationality = sTransport.VesselNationality
        TowingVesselID = sTransport.TowingVesselID
        TowingVesselName = sTransport.TowingVesselName
        LoadingNextPort = sTransport.LoadingNextPort
        LoadingFinalPort = sTransport.LoadingFinalPort
        DepartureDate = sTransport.DepartureDate
        DischargePort = sTransport.DischargePort
        FinalDestinationCountry = sTransport.FinalDestinationCountry
        CompleteIndicator = sTransport.CompleteIndicator
        TaskID = sTransport.TaskID
        TimeStamp = sTransport.TimeStamp
        ' The property assignments run before the Try, and they cannot raise anything there,
        ' because each setter handles its own exceptions. Only the command work below can fail
        ' into these catch blocks.
        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_TRANSPORT ( Job_Number, CR_Number, User_ID, Sequence_Number, " & _
                           "Direction, Transport_Mode_Code, Transport_ID, Vessel_Name, MAWBOUCROBL_Number, Vessel_Location_Short_Code, " & _
                           "Vessel_Location_Code, Vessel_Location_Name, Arrival_Date, Loading_Port, Vessel_Type, " & _
                           "Net_Register_Tonnage, Vessel_Nationality, Towing_Vessel_ID, Towing_Vessel_Name, " & _
                           "Loading_Next_Port, Loading_Final_Port, Departure_Date, Discharge_Port, " & _
                           "Final_Destination_Country, Complete_Indicator, Task_ID, Time_Stamp) " & _
                           "VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Sequence_Number, " & _
                           "?Direction, ?Transport_Mode_Code, ?Transport_ID, ?Vessel_Name, ?MAWBOUCROBL_Number, ?Vessel_Location_Short_Code, " & _
                           "?Vessel_Location_Code, ?Vessel_Location_Name, ?Arrival_Date, ?Loading_Port, ?Vessel_Type, " & _
                           "?Net_Register_Tonnage, ?Vessel_Nationality, ?Towing_Vessel_ID, ?Towing_Vessel_Name, " & _
                           "?Loading_Next_Port, ?Loading_Final_Port, ?Departure_Date, ?Discharge_Port, " & _
                           "?Final_Destination_Country, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"

                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Sequence_Number", SequenceNumber)
                .Parameters.Add("?Direction", Direction)
                .Parameters.Add("?Transport_Mode_Code", TransportModeCode)
                .Parameters.Add("?Transport_ID", TransportID)
                .Parameters.Add("?Vessel_Name", VesselName)
                .Parameters.Add("?MAWBOUCROBL_Number", MAWBOUCROBLNumber)
                .Parameters.Add("?Vessel_Location_Short_Code", VesselLocationShortCode)
                .Parameters.Add("?Vessel_Location_Code", VesselLocationCode)
                .Parameters.Add("?Vessel_Location_Name", VesselLocationName)
                .Parameters.Add("?Arrival_Date", ArrivalDate)
                .Parameters.Add("?Loading_Port", LoadingPort)
                .Parameters.Add("?Vessel_Type", VesselType)
                .Parameters.Add("?Net_Register_Tonnage", NetRegisterTonnage)
                .Parameters.Add("?Vessel_Nationality", VesselNationality)
                .Parameters.Add("?Towing_Vessel_ID", TowingVesselID)
                .Parameters.Add("?Towing_Vessel_Name", TowingVesselName)
                .Parameters.Add("?Loading_Next_Port", LoadingNextPort)
                .Parameters.Add("?Loading_Final_Port", LoadingFinalPort)
                .Parameters.Add("?Departure_Date", DepartureDate)
                .Parameters.Add("?Discharge_Port", DischargePort)
                .Parameters.Add("?Final_Destination_Country", FinalDestinationCountry)
                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                .Parameters.Add("?Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            objCommand = Nothing
        Catch objException As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(objException)
            ' After logging, a bare Throw rethrows the same MySqlException with its stack trace,
            ' so the caller's transaction handling sees the failed insert. This is the only MySQL
            ' catch in this class that passes the exception on. The Catch ex As Exception below
            ' does not catch it again, because an exception thrown inside one Catch block leaves
            ' the Try statement.
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' This is the SQL Server transactional insert. Transaction is set from tr because SqlClient
    ''' refuses to run a command on a connection with a pending local transaction unless the command
    ''' is enlisted in it.
    ''' </summary>
    <CLSCompliantAttribute(False)> _
    Public Overloads Sub Save(ByVal tr As SqlTransaction, ByVal sTransport As structTransport) Implements ITransport.Save
        Dim objCommand As New SqlCommand
        JobNumber = sTransport.JobNumber
        CRNumber = sTransport.CRNumber
        UserID = sTransport.UserID
        If Not sTransport.SequenceNumber = 0 Then
            SequenceNumber = sTransport.SequenceNumber
        Else
            If sTransport.Direction = "IN" Then
                SequenceNumber = 1
            Else
                SequenceNumber = 2
            End If
        End If
        Direction = sTransport.Direction
        TransportModeCode = sTransport.TransportModeCode
        TransportID = sTransport.TransportID
        VesselName = sTransport.VesselName
        MAWBOUCROBLNumber = sTransport.MAWBOUCROBLNumber
        VesselLocationShortCode = sTransport.VesselLocationShortCode
        VesselLocationCode = sTransport.VesselLocationCode
        VesselLocationName = sTransport.VesselLocationName
        ArrivalDate = sTransport.ArrivalDate
        LoadingPort = sTransport.LoadingPort
        VesselType = sTransport.VesselType
        NetRegisterTonnage = sTransport.NetRegisterTonnage
        VesselNationality = sTransport.VesselNationality
        TowingVesselID = sTransport.TowingVesselID
        TowingVesselName = sTransport.TowingVesselName
        LoadingNextPort = sTransport.LoadingNextPort
        LoadingFinalPort = sTransport.LoadingFinalPort
        DepartureDate = sTransport.DepartureDate
        DischargePort = sTransport.DischargePort
        FinalDestinationCountry = sTransport.FinalDestinationCountry
        CompleteIndicator = sTransport.CompleteIndicator
        TaskID = sTransport.TaskID
        TimeStamp = sTransport.TimeStamp
        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "INSERT INTO TTEC_TED_TRANSPORT ( Job_Number, CR_Number, User_ID, Sequence_Number, " & _
                           "Direction, Transport_Mode_Code, Transport_ID, Vessel_Name, MAWBOUCROBL_Number, Vessel_Location_Short_Code, " & _
                           "Vessel_Location_Code, Vessel_Location_Name, Arrival_Date, Loading_Port, Vessel_Type, " & _
                           "Net_Register_Tonnage, Vessel_Nationality, Towing_Vessel_ID, Towing_Vessel_Name, " & _
                           "Loading_Next_Port, Loading_Final_Port, Departure_Date, Discharge_Port, " & _
                           "Final_Destination_Country, Complete_Indicator, Task_ID, Time_Stamp) " & _
                           "VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, " & _
                           "@Direction, @Transport_Mode_Code, @Transport_ID, @Vessel_Name, @MAWBOUCROBL_Number, @Vessel_Location_Short_Code, " & _
                           "@Vessel_Location_Code, @Vessel_Location_Name, @Arrival_Date, @Loading_Port, @Vessel_Type, " & _
                           "@Net_Register_Tonnage, @Vessel_Nationality, @Towing_Vessel_ID, @Towing_Vessel_Name, " & _
                           "@Loading_Next_Port, @Loading_Final_Port, @Departure_Date, @Discharge_Port, " & _
                           "@Final_Destination_Country, @Complete_Indicator, @Task_ID, @Time_Stamp)"


                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Direction", Direction)
                .Parameters.AddWithValue("@Transport_Mode_Code", TransportModeCode)
                .Parameters.AddWithValue("@Transport_ID", TransportID)
                .Parameters.AddWithValue("@Vessel_Name", VesselName)
                .Parameters.AddWithValue("@MAWBOUCROBL_Number", MAWBOUCROBLNumber)
                .Parameters.AddWithValue("@Vessel_Location_Short_Code", VesselLocationShortCode)
                .Parameters.AddWithValue("@Vessel_Location_Code", VesselLocationCode)
                .Parameters.AddWithValue("@Vessel_Location_Name", VesselLocationName)
                .Parameters.AddWithValue("@Arrival_Date", ArrivalDate)
                .Parameters.AddWithValue("@Loading_Port", LoadingPort)
                .Parameters.AddWithValue("@Vessel_Type", VesselType)
                .Parameters.AddWithValue("@Net_Register_Tonnage", NetRegisterTonnage)
                .Parameters.AddWithValue("@Vessel_Nationality", VesselNationality)
                .Parameters.AddWithValue("@Towing_Vessel_ID", TowingVesselID)
                .Parameters.AddWithValue("@Towing_Vessel_Name", TowingVesselName)
                .Parameters.AddWithValue("@Loading_Next_Port", LoadingNextPort)
                .Parameters.AddWithValue("@Loading_Final_Port", LoadingFinalPort)
                .Parameters.AddWithValue("@Departure_Date", DepartureDate)
                .Parameters.AddWithValue("@Discharge_Port", DischargePort)
                .Parameters.AddWithValue("@Final_Destination_Country", FinalDestinationCountry)
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            objCommand = Nothing
        Catch objException As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Transport - Database SQL General Error.  Error has been logged.", "Save Transport")
            Else
                MessageBox.Show("Transport - " & mstrErrorMessage, "Save Transport")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(objException)
            ' The message box is shown and the error logged before Throw rethrows the
            ' SqlException. The user sees the mapped message whatever the caller then does with
            ' the exception.
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' This SQLite transactional insert handles fields the same way. The provider's message is
    ''' shown, and the SQLiteException is logged and then rethrown to the caller.
    ''' </summary>
    <CLSCompliantAttribute(False)> _
    Public Overloads Sub Save(ByVal tr As SQLiteTransaction, ByVal sTransport As structTransport) Implements ITransport.Save
        Dim objCommand As New SQLiteCommand
        JobNumber = sTransport.JobNumber
        CRNumber = sTransport.CRNumber
        UserID = sTransport.UserID
        If Not sTransport.SequenceNumber = 0 Then
            SequenceNumber = sTransport.SequenceNumber
        Else
            If sTransport.Direction = "IN" Then
                SequenceNumber = 1
            Else
                SequenceNumber = 2
            End If
        End If
        Direction = sTransport.Direction
        TransportModeCode = sTransport.TransportModeCode
        TransportID = sTransport.TransportID
        VesselName = sTransport.VesselName
        MAWBOUCROBLNumber = sTransport.MAWBOUCROBLNumber
        VesselLocationShortCode = sTransport.VesselLocationShortCode
        VesselLocationCode = sTransport.VesselLocationCode
        VesselLocationName = sTransport.VesselLocationName
        ArrivalDate = sTransport.ArrivalDate
        LoadingPort = sTransport.LoadingPort
        VesselType = sTransport.VesselType
        NetRegisterTonnage = sTransport.NetRegisterTonnage
        VesselNationality = sTransport.VesselNationality
        TowingVesselID = sTransport.TowingVesselID
        TowingVesselName = sTransport.TowingVesselName
        LoadingNextPort = sTransport.LoadingNextPort
        LoadingFinalPort = sTransport.LoadingFinalPort
        DepartureDate = sTransport.DepartureDate
        DischargePort = sTransport.DischargePort
        FinalDestinationCountry = sTransport.FinalDestinationCountry
        CompleteIndicator = sTransport.CompleteIndicator
        TaskID = sTransport.TaskID
        TimeStamp = sTransport.TimeStamp
        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_TRANSPORT ( Job_Number, CR_Number, User_ID, Sequence_Number, " & _
                           "Direction, Transport_Mode_Code, Transport_ID, Vessel_Name, MAWBOUCROBL_Number, Vessel_Location_Short_Code, " & _
                           "Vessel_Location_Code, Vessel_Location_Name, Arrival_Date, Loading_Port, Vessel_Type, " & _
                           "Net_Register_Tonnage, Vessel_Nationality, Towing_Vessel_ID, Towing_Vessel_Name, " & _
                           "Loading_Next_Port, Loading_Final_Port, Departure_Date, Discharge_Port, " & _
                           "Final_Destination_Country, Complete_Indicator, Task_ID, Time_Stamp) " & _
                           "VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, " & _
                           "@Direction, @Transport_Mode_Code, @Transport_ID, @Vessel_Name, @MAWBOUCROBL_Number, @Vessel_Location_Short_Code, " & _
                           "@Vessel_Location_Code, @Vessel_Location_Name, @Arrival_Date, @Loading_Port, @Vessel_Type, " & _
                           "@Net_Register_Tonnage, @Vessel_Nationality, @Towing_Vessel_ID, @Towing_Vessel_Name, " & _
                           "@Loading_Next_Port, @Loading_Final_Port, @Departure_Date, @Discharge_Port, " & _
                           "@Final_Destination_Country, @Complete_Indicator, @Task_ID, @Time_Stamp)"


                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Direction", Direction)
                .Parameters.AddWithValue("@Transport_Mode_Code", TransportModeCode)
                .Parameters.AddWithValue("@Transport_ID", TransportID)
                .Parameters.AddWithValue("@Vessel_Name", VesselName)
                .Parameters.AddWithValue("@MAWBOUCROBL_Number", MAWBOUCROBLNumber)
                .Parameters.AddWithValue("@Vessel_Location_Short_Code", VesselLocationShortCode)
                .Parameters.AddWithValue("@Vessel_Location_Code", VesselLocationCode)
                .Parameters.AddWithValue("@Vessel_Location_Name", VesselLocationName)
                .Parameters.AddWithValue("@Arrival_Date", ArrivalDate)
                .Parameters.AddWithValue("@Loading_Port", LoadingPort)
                .Parameters.AddWithValue("@Vessel_Type", VesselType)
                .Parameters.AddWithValue("@Net_Register_Tonnage", NetRegisterTonnage)
                .Parameters.AddWithValue("@Vessel_Nationality", VesselNationality)
                .Parameters.AddWithValue("@Towing_Vessel_ID", TowingVesselID)
                .Parameters.AddWithValue("@Towing_Vessel_Name", TowingVesselName)
                .Parameters.AddWithValue("@Loading_Next_Port", LoadingNextPort)
                .Parameters.AddWithValue("@Loading_Final_Port", LoadingFinalPort)
                .Parameters.AddWithValue("@Departure_Date", DepartureDate)
                .Parameters.AddWithValue("@Discharge_Port", DischargePort)
                .Parameters.AddWithValue("@Final_Destination_Country", FinalDestinationCountry)
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            objCommand = Nothing
        Catch objException As SQLiteException
            MessageBox.Show("Transport - " & objException.Message, "Save Transport")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(objException)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region
#End Region

#Region " Update "
    ''' <summary>
    ''' Overwrites every non-key column of the row identified by the four key arguments with values
    ''' from sTransport, and writes a fresh Time_Stamp. The keys in sTransport are copied onto the
    ''' instance but not written, so an update cannot change Job_Number, CR_Number, User_ID or
    ''' Direction. The ByRef key arguments are only read, so the caller's variables are unchanged on
    ''' return.
    ''' </summary>
    Public Overloads Sub Update(ByVal sTransport As structTransport, ByRef strJobNumber As String, ByRef strCRNumber As String, _
     ByRef strUserID As String, ByRef strDirection As String) Implements ITransport.Update
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        ' As in Save, each value goes through its setter, so a rejected value leaves the
        ' instance's earlier field value to be written. A zero sequence number is replaced with 1
        ' for "IN" and 2 otherwise, which can overwrite a stored sequence number.
        JobNumber = sTransport.JobNumber
        CRNumber = sTransport.CRNumber
        UserID = sTransport.UserID
        If Not sTransport.SequenceNumber = 0 Then
            SequenceNumber = sTransport.SequenceNumber
        Else
            If sTransport.Direction = "IN" Then
                SequenceNumber = 1
            Else
                SequenceNumber = 2
            End If
        End If
        Direction = sTransport.Direction
        TransportModeCode = sTransport.TransportModeCode
        TransportID = sTransport.TransportID
        VesselName = sTransport.VesselName
        MAWBOUCROBLNumber = sTransport.MAWBOUCROBLNumber
        VesselLocationShortCode = sTransport.VesselLocationShortCode
        VesselLocationCode = sTransport.VesselLocationCode
        VesselLocationName = sTransport.VesselLocationName
        ArrivalDate = sTransport.ArrivalDate
        LoadingPort = sTransport.LoadingPort
        VesselType = sTransport.VesselType
        NetRegisterTonnage = sTransport.NetRegisterTonnage
        VesselNationality = sTransport.VesselNationality
        TowingVesselID = sTransport.TowingVesselID
        TowingVesselName = sTransport.TowingVesselName
        LoadingNextPort = sTransport.LoadingNextPort
        LoadingFinalPort = sTransport.LoadingFinalPort
        DepartureDate = sTransport.DepartureDate
        DischargePort = sTransport.DischargePort
        FinalDestinationCountry = sTransport.FinalDestinationCountry
        CompleteIndicator = sTransport.CompleteIndicator
        TaskID = sTransport.TaskID
        TimeStamp = sTransport.TimeStamp

        Select Case strDBType
            Case "MySQL"
                Dim sql_Connection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New MySqlConnection(sql_Connection)
                Dim objCommand As New MySqlCommand

                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        ' The SET list names 23 columns and the WHERE clause the four keys,
                        ' together covering all 27 columns. The key placeholders take the separate
                        ' strJobNumber, strCRNumber, strUserID and strDirection arguments, not the
                        ' instance's key properties.
                        .CommandText = "UPDATE TTEC_TED_TRANSPORT SET Sequence_Number = ?Sequence_Number, Transport_Mode_Code = ?Transport_Mode_Code, " & _
                          "Transport_ID = ?Transport_ID, Vessel_Name = ?Vessel_Name, MAWBOUCROBL_Number = ?MAWBOUCROBL_Number, " & _
                          "Vessel_Location_Short_Code = ?Vessel_Location_Short_Code, Vessel_Location_Code = ?Vessel_Location_Code, " & _
                          "Vessel_Location_Name = ?Vessel_Location_Name, Arrival_Date = ?Arrival_Date, Loading_Port = ?Loading_Port, " & _
                          "Vessel_Type = ?Vessel_Type, Net_Register_Tonnage = ?Net_Register_Tonnage, Vessel_Nationality = ?Vessel_Nationality, " & _
                          "Towing_Vessel_ID = ?Towing_Vessel_ID, Towing_Vessel_Name = ?Towing_Vessel_Name, " & _
                          "Loading_Next_Port = ?Loading_Next_Port, Loading_Final_Port = ?Loading_Final_Port, " & _
                          "Departure_Date = ?Departure_Date, Discharge_Port = ?Discharge_Port, " & _
                          "Final_Destination_Country = ?Final_Destination_Country, Complete_Indicator = ?Complete_Indicator, " & _
                          "Task_ID = ?Task_ID, Time_Stamp = ?Time_Stamp WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number " & _
                          "AND User_ID = ?User_ID AND Direction = ?Direction)"

                        .Parameters.Add("?Sequence_Number", SequenceNumber)
                        .Parameters.Add("?Transport_Mode_Code", TransportModeCode)
                        .Parameters.Add("?Transport_ID", TransportID)
                        .Parameters.Add("?Vessel_Name", VesselName)
                        .Parameters.Add("?MAWBOUCROBL_Number", MAWBOUCROBLNumber)
                        .Parameters.Add("?Vessel_Location_Short_Code", VesselLocationShortCode)
                        .Parameters.Add("?Vessel_Location_Code", VesselLocationCode)
                        .Parameters.Add("?Vessel_Location_Name", VesselLocationName)
                        .Parameters.Add("?Arrival_Date", ArrivalDate)
                        .Parameters.Add("?Loading_Port", LoadingPort)
                        .Parameters.Add("?Vessel_Type", VesselType)
                        .Parameters.Add("?Net_Register_Tonnage", NetRegisterTonnage)
                        .Parameters.Add("?Vessel_Nationality", VesselNationality)
                        .Parameters.Add("?Towing_Vessel_ID", TowingVesselID)
                        .Parameters.Add("?Towing_Vessel_Name", TowingVesselName)
                        .Parameters.Add("?Loading_Next_Port", LoadingNextPort)
                        .Parameters.Add("?Loading_Final_Port", LoadingFinalPort)
                        .Parameters.Add("?Departure_Date", DepartureDate)
                        .Parameters.Add("?Discharge_Port", DischargePort)
                        .Parameters.Add("?Final_Destination_Country", FinalDestinationCountry)
                        If CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' Time_Stamp is set to the local Date.Now on every update, even if no
                        ' other value differs from what is stored.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' Because the WHERE keys come from the arguments, passing one set of keys
                        ' here and different key values in sTransport does not move the row. The
                        ' key values in the structure are left out of the statement.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Direction", strDirection)
                        ' If no row has those four keys, zero rows are updated and nothing signals
                        ' it. The row is not inserted in that case.
                        .ExecuteNonQuery()
                    End With
                    objCommand = Nothing
                    conn.Close()
                Catch objException As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New SqlConnection(strConnection)
                Dim objCommand As New SqlCommand

                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        ' The SQL Server UPDATE names the same columns as the MySQL text, with @
                        ' placeholders. There is no NOLOCK hint, because the statement writes.
                        .CommandText = "UPDATE TTEC_TED_TRANSPORT SET Sequence_Number = @Sequence_Number, Transport_Mode_Code = @Transport_Mode_Code, " & _
                          "Transport_ID = @Transport_ID, Vessel_Name = @Vessel_Name, MAWBOUCROBL_Number = @MAWBOUCROBL_Number, " & _
                          "Vessel_Location_Short_Code = @Vessel_Location_Short_Code, Vessel_Location_Code = @Vessel_Location_Code, " & _
                          "Vessel_Location_Name = @Vessel_Location_Name, Arrival_Date = @Arrival_Date, Loading_Port = @Loading_Port, " & _
                          "Vessel_Type = @Vessel_Type, Net_Register_Tonnage = @Net_Register_Tonnage, Vessel_Nationality = @Vessel_Nationality, " & _
                          "Towing_Vessel_ID = @Towing_Vessel_ID, Towing_Vessel_Name = @Towing_Vessel_Name, " & _
                          "Loading_Next_Port = @Loading_Next_Port, Loading_Final_Port = @Loading_Final_Port, " & _
                          "Departure_Date = @Departure_Date, Discharge_Port = @Discharge_Port, " & _
                          "Final_Destination_Country = @Final_Destination_Country, Complete_Indicator = @Complete_Indicator, " & _
                          "Task_ID = @Task_ID, Time_Stamp = @Time_Stamp WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
                          "AND User_ID = @User_ID AND Direction = @Direction)"


                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Transport_Mode_Code", TransportModeCode)
                        .Parameters.AddWithValue("@Transport_ID", TransportID)
                        .Parameters.AddWithValue("@Vessel_Name", VesselName)
                        .Parameters.AddWithValue("@MAWBOUCROBL_Number", MAWBOUCROBLNumber)
                        .Parameters.AddWithValue("@Vessel_Location_Short_Code", VesselLocationShortCode)
                        .Parameters.AddWithValue("@Vessel_Location_Code", VesselLocationCode)
                        .Parameters.AddWithValue("@Vessel_Location_Name", VesselLocationName)
                        .Parameters.AddWithValue("@Arrival_Date", ArrivalDate)
                        .Parameters.AddWithValue("@Loading_Port", LoadingPort)
                        .Parameters.AddWithValue("@Vessel_Type", VesselType)
                        .Parameters.AddWithValue("@Net_Register_Tonnage", NetRegisterTonnage)
                        .Parameters.AddWithValue("@Vessel_Nationality", VesselNationality)
                        .Parameters.AddWithValue("@Towing_Vessel_ID", TowingVesselID)
                        .Parameters.AddWithValue("@Towing_Vessel_Name", TowingVesselName)
                        .Parameters.AddWithValue("@Loading_Next_Port", LoadingNextPort)
                        .Parameters.AddWithValue("@Loading_Final_Port", LoadingFinalPort)
                        .Parameters.AddWithValue("@Departure_Date", DepartureDate)
                        .Parameters.AddWithValue("@Discharge_Port", DischargePort)
                        .Parameters.AddWithValue("@Final_Destination_Country", FinalDestinationCountry)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Direction", strDirection)
                        .ExecuteNonQuery()
                    End With
                    objCommand = Nothing
                    conn.Close()
                Catch objException As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Transport - Database SQL General Error.  Error has been logged.", "Update Transport")
                    Else
                        ' The caption "Update Transport" identifies the failing operation. After
                        ' logging, Update returns normally.
                        MessageBox.Show("Transport - " & mstrErrorMessage, "Update Transport")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case "SQLite"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As New SQLiteConnection(strConnection)
                Dim objCommand As New SQLiteCommand

                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TED_TRANSPORT SET Sequence_Number = @Sequence_Number, Transport_Mode_Code = @Transport_Mode_Code, " & _
                          "Transport_ID = @Transport_ID, Vessel_Name = @Vessel_Name, MAWBOUCROBL_Number = @MAWBOUCROBL_Number, " & _
                          "Vessel_Location_Short_Code = @Vessel_Location_Short_Code, Vessel_Location_Code = @Vessel_Location_Code, " & _
                          "Vessel_Location_Name = @Vessel_Location_Name, Arrival_Date = @Arrival_Date, Loading_Port = @Loading_Port, " & _
                          "Vessel_Type = @Vessel_Type, Net_Register_Tonnage = @Net_Register_Tonnage, Vessel_Nationality = @Vessel_Nationality, " & _
                          "Towing_Vessel_ID = @Towing_Vessel_ID, Towing_Vessel_Name = @Towing_Vessel_Name, " & _
                          "Loading_Next_Port = @Loading_Next_Port, Loading_Final_Port = @Loading_Final_Port, " & _
                          "Departure_Date = @Departure_Date, Discharge_Port = @Discharge_Port, " & _
                          "Final_Destination_Country = @Final_Destination_Country, Complete_Indicator = @Complete_Indicator, " & _
                          "Task_ID = @Task_ID, Time_Stamp = @Time_Stamp WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
                          "AND User_ID = @User_ID AND Direction = @Direction)"


                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Transport_Mode_Code", TransportModeCode)
                        .Parameters.AddWithValue("@Transport_ID", TransportID)
                        .Parameters.AddWithValue("@Vessel_Name", VesselName)
                        .Parameters.AddWithValue("@MAWBOUCROBL_Number", MAWBOUCROBLNumber)
                        .Parameters.AddWithValue("@Vessel_Location_Short_Code", VesselLocationShortCode)
                        .Parameters.AddWithValue("@Vessel_Location_Code", VesselLocationCode)
                        .Parameters.AddWithValue("@Vessel_Location_Name", VesselLocationName)
                        .Parameters.AddWithValue("@Arrival_Date", ArrivalDate)
                        .Parameters.AddWithValue("@Loading_Port", LoadingPort)
                        .Parameters.AddWithValue("@Vessel_Type", VesselType)
                        .Parameters.AddWithValue("@Net_Register_Tonnage", NetRegisterTonnage)
                        .Parameters.AddWithValue("@Vessel_Nationality", VesselNationality)
                        .Parameters.AddWithValue("@Towing_Vessel_ID", TowingVesselID)
                        .Parameters.AddWithValue("@Towing_Vessel_Name", TowingVesselName)
                        .Parameters.AddWithValue("@Loading_Next_Port", LoadingNextPort)
                        .Parameters.AddWithValue("@Loading_Final_Port", LoadingFinalPort)
                        .Parameters.AddWithValue("@Departure_Date", DepartureDate)
                        .Parameters.AddWithValue("@Discharge_Port", DischargePort)
                        .Parameters.AddWithValue("@Final_Destination_Country", FinalDestinationCountry)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Direction", strDirection)
                        .ExecuteNonQuery()
                    End With
                    objCommand = Nothing
                    conn.Close()
                Catch objException As SQLiteException
                    MessageBox.Show("Transport - " & objException.Message, "Update Transport")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(objException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Dispose()
                End Try
            Case Else
                ' With no recognised database type no update runs, but the setters above have
                ' already changed the instance and possibly mobjBusErr.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

#Region "Transaction"

    ''' <summary>
    ''' Runs the same UPDATE inside the caller's MySQL transaction, on its open connection, without
    ''' committing. Unlike the transactional Save, a MySqlException is logged and not rethrown, so
    ''' the method returns normally whether or not the row changed.
    ''' </summary>
    <CLSCompliantAttribute(False)> _
    Public Overloads Sub Update(ByVal tr As MySqlTransaction, ByVal sTransport As structTransport, ByRef strJobNumber As String, ByRef strCRNumber As String, _
        ByRef strUserID As String, ByRef strDirection As String) Implements ITransport.Update
        Dim objCommand As New MySqlCommand
        JobNumber = sTransport.JobNumber
        CRNumber = sTransport.CRNumber
        UserID = sTransport.UserID
        If Not sTransport.SequenceNumber = 0 Then
            SequenceNumber = sTransport.SequenceNumber
        Else
            If sTransport.Direction = "IN" Then
                SequenceNumber = 1
            Else
                SequenceNumber = 2
            End If
        End If
        Direction = sTransport.Direction
        TransportModeCode = sTransport.TransportModeCode
        TransportID = sTransport.TransportID
        VesselName = sTransport.VesselName
        MAWBOUCROBLNumber = sTransport.MAWBOUCROBLNumber
        VesselLocationShortCode = sTransport.VesselLocationShortCode
        VesselLocationCode = sTransport.VesselLocationCode
        VesselLocationName = sTransport.VesselLocationName
        ArrivalDate = sTransport.ArrivalDate
        LoadingPort = sTransport.LoadingPort
        VesselType = sTransport.VesselType
        NetRegisterTonnage = sTransport.NetRegisterTonnage
        VesselNationality = sTransport.VesselNationality
        TowingVesselID = sTransport.TowingVesselID
        TowingVesselName = sTransport.TowingVesselName
        LoadingNextPort = sTransport.LoadingNextPort
        LoadingFinalPort = sTransport.LoadingFinalPort
        DepartureDate = sTransport.DepartureDate
        DischargePort = sTransport.DischargePort
        FinalDestinationCountry = sTransport.FinalDestinationCountry
        CompleteIndicator = sTransport.CompleteIndicator
        TaskID = sTransport.TaskID
        TimeStamp = sTransport.TimeStamp
        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr
                ' The placeholders match the plain MySQL Update one for one. The keys again come
                ' from the ByRef arguments, so the caller's transaction decides the row by those
                ' values alone.
                .CommandText = "UPDATE TTEC_TED_TRANSPORT SET Sequence_Number = ?Sequence_Number, Transport_Mode_Code = ?Transport_Mode_Code, " & _
                  "Transport_ID = ?Transport_ID, Vessel_Name = ?Vessel_Name, MAWBOUCROBL_Number = ?MAWBOUCROBL_Number, " & _
                  "Vessel_Location_Short_Code = ?Vessel_Location_Short_Code, Vessel_Location_Code = ?Vessel_Location_Code, " & _
                  "Vessel_Location_Name = ?Vessel_Location_Name, Arrival_Date = ?Arrival_Date, Loading_Port = ?Loading_Port, " & _
                  "Vessel_Type = ?Vessel_Type, Net_Register_Tonnage = ?Net_Register_Tonnage, Vessel_Nationality = ?Vessel_Nationality, " & _
                  "Towing_Vessel_ID = ?Towing_Vessel_ID, Towing_Vessel_Name = ?Towing_Vessel_Name, " & _
                  "Loading_Next_Port = ?Loading_Next_Port, Loading_Final_Port = ?Loading_Final_Port, " & _
                  "Departure_Date = ?Departure_Date, Discharge_Port = ?Discharge_Port, " & _
                  "Final_Destination_Country = ?Final_Destination_Country, Complete_Indicator = ?Complete_Indicator, " & _
                  "Task_ID = ?Task_ID, Time_Stamp = ?Time_Stamp WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number " & _
                  "AND User_ID = ?User_ID AND Direction = ?Direction)"


                .Parameters.Add("?Sequence_Number", SequenceNumber)
                .Parameters.Add("?Transport_Mode_Code", TransportModeCode)
                .Parameters.Add("?Transport_ID", TransportID)
                .Parameters.Add("?Vessel_Name", VesselName)
                .Parameters.Add("?MAWBOUCROBL_Number", MAWBOUCROBLNumber)
                .Parameters.Add("?Vessel_Location_Short_Code", VesselLocationShortCode)
                .Parameters.Add("?Vessel_Location_Code", VesselLocationCode)
                .Parameters.Add("?Vessel_Location_Name", VesselLocationName)
                .Parameters.Add("?Arrival_Date", ArrivalDate)
                .Parameters.Add("?Loading_Port", LoadingPort)
                .Parameters.Add("?Vessel_Type", VesselType)
                .Parameters.Add("?Net_Register_Tonnage", NetRegisterTonnage)
                .Parameters.Add("?Vessel_Nationality", VesselNationality)
                .Parameters.Add("?Towing_Vessel_ID", TowingVesselID)
                .Parameters.Add("?Towing_Vessel_Name", TowingVesselName)
                .Parameters.Add("?Loading_Next_Port", LoadingNextPort)
                .Parameters.Add("?Loading_Final_Port", LoadingFinalPort)
                .Parameters.Add("?Departure_Date", DepartureDate)
                .Parameters.Add("?Discharge_Port", DischargePort)
                .Parameters.Add("?Final_Destination_Country", FinalDestinationCountry)
                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                .Parameters.Add("?Time_Stamp", Date.Now)
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Direction", strDirection)
                .ExecuteNonQuery()
            End With
            objCommand = Nothing
        Catch objException As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(objException)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' This is the SQL Server transactional update. The SqlException is shown and logged but not
    ''' rethrown, so only the message box and the log record the failure.
    ''' </summary>
    <CLSCompliantAttribute(False)> _
    Public Overloads Sub Update(ByVal tr As SqlTransaction, ByVal sTransport As structTransport, ByRef strJobNumber As String, ByRef strCRNumber As String, _
        ByRef strUserID As String, ByRef strDirection As String) Implements ITransport.Update
        Dim objCommand As New SqlCommand
        JobNumber = sTransport.JobNumber
        CRNumber = sTransport.CRNumber
        UserID = sTransport.UserID
        If Not sTransport.SequenceNumber = 0 Then
            SequenceNumber = sTransport.SequenceNumber
        Else
            If sTransport.Direction = "IN" Then
                SequenceNumber = 1
            Else
                SequenceNumber = 2
            End If
        End If
        Direction = sTransport.Direction
        TransportModeCode = sTransport.TransportModeCode
        TransportID = sTransport.TransportID
        VesselName = sTransport.VesselName
        MAWBOUCROBLNumber = sTransport.MAWBOUCROBLNumber
        VesselLocationShortCode = sTransport.VesselLocationShortCode
        VesselLocationCode = sTransport.VesselLocationCode
        VesselLocationName = sTransport.VesselLocationName
        ArrivalDate = sTransport.ArrivalDate
        LoadingPort = sTransport.LoadingPort
        VesselType = sTransport.VesselType
        NetRegisterTonnage = sTransport.NetRegisterTonnage
        VesselNationality = sTransport.VesselNationality
        TowingVesselID = sTransport.TowingVesselID
        TowingVesselName = sTransport.TowingVesselName
        LoadingNextPort = sTransport.LoadingNextPort
        LoadingFinalPort = sTransport.LoadingFinalPort
        DepartureDate = sTransport.DepartureDate
        DischargePort = sTransport.DischargePort
        FinalDestinationCountry = sTransport.FinalDestinationCountry
        CompleteIndicator = sTransport.CompleteIndicator
        TaskID = sTransport.TaskID
        TimeStamp = sTransport.TimeStamp
        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_TRANSPORT SET Sequence_Number = @Sequence_Number, Transport_Mode_Code = @Transport_Mode_Code, " & _
                  "Transport_ID = @Transport_ID, Vessel_Name = @Vessel_Name, MAWBOUCROBL_Number = @MAWBOUCROBL_Number, " & _
                  "Vessel_Location_Short_Code = @Vessel_Location_Short_Code, Vessel_Location_Code = @Vessel_Location_Code, " & _
                  "Vessel_Location_Name = @Vessel_Location_Name, Arrival_Date = @Arrival_Date, Loading_Port = @Loading_Port, " & _
                  "Vessel_Type = @Vessel_Type, Net_Register_Tonnage = @Net_Register_Tonnage, Vessel_Nationality = @Vessel_Nationality, " & _
                  "Towing_Vessel_ID = @Towing_Vessel_ID, Towing_Vessel_Name = @Towing_Vessel_Name, " & _
                  "Loading_Next_Port = @Loading_Next_Port, Loading_Final_Port = @Loading_Final_Port, " & _
                  "Departure_Date = @Departure_Date, Discharge_Port = @Discharge_Port, " & _
                  "Final_Destination_Country = @Final_Destination_Country, Complete_Indicator = @Complete_Indicator, " & _
                  "Task_ID = @Task_ID, Time_Stamp = @Time_Stamp WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
                  "AND User_ID = @User_ID AND Direction = @Direction)"


                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Transport_Mode_Code", TransportModeCode)
                .Parameters.AddWithValue("@Transport_ID", TransportID)
                .Parameters.AddWithValue("@Vessel_Name", VesselName)
                .Parameters.AddWithValue("@MAWBOUCROBL_Number", MAWBOUCROBLNumber)
                .Parameters.AddWithValue("@Vessel_Location_Short_Code", VesselLocationShortCode)
                .Parameters.AddWithValue("@Vessel_Location_Code", VesselLocationCode)
                .Parameters.AddWithValue("@Vessel_Location_Name", VesselLocationName)
                .Parameters.AddWithValue("@Arrival_Date", ArrivalDate)
                .Parameters.AddWithValue("@Loading_Port", LoadingPort)
                .Parameters.AddWithValue("@Vessel_Type", VesselType)
                .Parameters.AddWithValue("@Net_Register_Tonnage", NetRegisterTonnage)
                .Parameters.AddWithValue("@Vessel_Nationality", VesselNationality)
                .Parameters.AddWithValue("@Towing_Vessel_ID", TowingVesselID)
                .Parameters.AddWithValue("@Towing_Vessel_Name", TowingVesselName)
                .Parameters.AddWithValue("@Loading_Next_Port", LoadingNextPort)
                .Parameters.AddWithValue("@Loading_Final_Port", LoadingFinalPort)
                .Parameters.AddWithValue("@Departure_Date", DepartureDate)
                .Parameters.AddWithValue("@Discharge_Port", DischargePort)
                .Parameters.AddWithValue("@Final_Destination_Country", FinalDestinationCountry)
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Direction", strDirection)
                .ExecuteNonQuery()
            End With
            objCommand = Nothing
        Catch objException As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Transport - Database SQL General Error.  Error has been logged.", "Update Transport")
            Else
                MessageBox.Show("Transport - " & mstrErrorMessage, "Update Transport")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(objException)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' This is the SQLite transactional update. The raw provider message is shown, the exception is
    ''' logged, and control returns to the caller, which still owns tr.
    ''' </summary>
    <CLSCompliantAttribute(False)> _
    Public Overloads Sub Update(ByVal tr As SQLiteTransaction, ByVal sTransport As structTransport, ByRef strJobNumber As String, ByRef strCRNumber As String, _
      ByRef strUserID As String, ByRef strDirection As String) Implements ITransport.Update
        Dim objCommand As New SQLiteCommand
        JobNumber = sTransport.JobNumber
        CRNumber = sTransport.CRNumber
        UserID = sTransport.UserID
        If Not sTransport.SequenceNumber = 0 Then
            SequenceNumber = sTransport.SequenceNumber
        Else
            If sTransport.Direction = "IN" Then
                SequenceNumber = 1
            Else
                SequenceNumber = 2
            End If
        End If
        Direction = sTransport.Direction
        TransportModeCode = sTransport.TransportModeCode
        TransportID = sTransport.TransportID
        VesselName = sTransport.VesselName
        MAWBOUCROBLNumber = sTransport.MAWBOUCROBLNumber
        VesselLocationShortCode = sTransport.VesselLocationShortCode
        VesselLocationCode = sTransport.VesselLocationCode
        VesselLocationName = sTransport.VesselLocationName
        ArrivalDate = sTransport.ArrivalDate
        LoadingPort = sTransport.LoadingPort
        VesselType = sTransport.VesselType
        NetRegisterTonnage = sTransport.NetRegisterTonnage
        VesselNationality = sTransport.VesselNationality
        TowingVesselID = sTransport.TowingVesselID
        TowingVesselName = sTransport.TowingVesselName
        LoadingNextPort = sTransport.LoadingNextPort
        LoadingFinalPort = sTransport.LoadingFinalPort
        DepartureDate = sTransport.DepartureDate
        DischargePort = sTransport.DischargePort
        FinalDestinationCountry = sTransport.FinalDestinationCountry
        CompleteIndicator = sTransport.CompleteIndicator
        TaskID = sTransport.TaskID
        TimeStamp = sTransport.TimeStamp
        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_TRANSPORT SET Sequence_Number = @Sequence_Number, Transport_Mode_Code = @Transport_Mode_Code, " & _
                  "Transport_ID = @Transport_ID, Vessel_Name = @Vessel_Name, MAWBOUCROBL_Number = @MAWBOUCROBL_Number, " & _
                  "Vessel_Location_Short_Code = @Vessel_Location_Short_Code, Vessel_Location_Code = @Vessel_Location_Code, " & _
                  "Vessel_Location_Name = @Vessel_Location_Name, Arrival_Date = @Arrival_Date, Loading_Port = @Loading_Port, " & _
                  "Vessel_Type = @Vessel_Type, Net_Register_Tonnage = @Net_Register_Tonnage, Vessel_Nationality = @Vessel_Nationality, " & _
                  "Towing_Vessel_ID = @Towing_Vessel_ID, Towing_Vessel_Name = @Towing_Vessel_Name, " & _
                  "Loading_Next_Port = @Loading_Next_Port, Loading_Final_Port = @Loading_Final_Port, " & _
                  "Departure_Date = @Departure_Date, Discharge_Port = @Discharge_Port, " & _
                  "Final_Destination_Country = @Final_Destination_Country, Complete_Indicator = @Complete_Indicator, " & _
                  "Task_ID = @Task_ID, Time_Stamp = @Time_Stamp WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
                  "AND User_ID = @User_ID AND Direction = @Direction)"


                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Transport_Mode_Code", TransportModeCode)
                .Parameters.AddWithValue("@Transport_ID", TransportID)
                .Parameters.AddWithValue("@Vessel_Name", VesselName)
                .Parameters.AddWithValue("@MAWBOUCROBL_Number", MAWBOUCROBLNumber)
                .Parameters.AddWithValue("@Vessel_Location_Short_Code", VesselLocationShortCode)
                .Parameters.AddWithValue("@Vessel_Location_Code", VesselLocationCode)
                .Parameters.AddWithValue("@Vessel_Location_Name", VesselLocationName)
                .Parameters.AddWithValue("@Arrival_Date", ArrivalDate)
                .Parameters.AddWithValue("@Loading_Port", LoadingPort)
                .Parameters.AddWithValue("@Vessel_Type", VesselType)
                .Parameters.AddWithValue("@Net_Register_Tonnage", NetRegisterTonnage)
                .Parameters.AddWithValue("@Vessel_Nationality", VesselNationality)
                .Parameters.AddWithValue("@Towing_Vessel_ID", TowingVesselID)
                .Parameters.AddWithValue("@Towing_Vessel_Name", TowingVesselName)
                .Parameters.AddWithValue("@Loading_Next_Port", LoadingNextPort)
                .Parameters.AddWithValue("@Loading_Final_Port", LoadingFinalPort)
                .Parameters.AddWithValue("@Departure_Date", DepartureDate)
                .Parameters.AddWithValue("@Discharge_Port", DischargePort)
                .Parameters.AddWithValue("@Final_Destination_Country", FinalDestinationCountry)
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Direction", strDirection)
                .ExecuteNonQuery()
            End With
            objCommand = Nothing
        Catch objException As SQLiteException
            MessageBox.Show("Transport - " & objException.Message, "Update Transport")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(objException)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region
#End Region

End Class
