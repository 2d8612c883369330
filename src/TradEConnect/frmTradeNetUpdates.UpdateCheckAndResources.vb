Imports TradEConnect.Utilities

Imports System.Data
Imports System.Data.SqlClient

Imports CalnoRix.Utilities.CalnoRixEvent
Imports CalnoRix.Utilities.CalnoRixExceptionEvent
Imports CalnoRix.Utilities.CalnoRixRegReader
Imports TradEConnect.Utilities.TradeNetLinkHandler
Imports TradEConnect.Utilities.LogHandler

Imports CalnoRix.Utilities.xmlReader
Imports TradEConnect.CommonFunctions
Partial Public NotInheritable Class frmTradeNetUpdates
    Inherits Form

#Region "CUSCOMCODEREF"
    ''' <summary>
    ''' Returns one table per staged code table, in the order of the SELECTs: Table for the CASC
    ''' product link, then Table1 to Table5 for country, customs procedure link, HS code,
    ''' international port and place code. Each table holds a single RecCount row, so
    ''' Tables(3).Rows(0)("RecCount") = 0 means no staged HS rows take effect before dteDateTo.
    ''' </summary>
    Private Function _IsCUSCOMUpdateAvailable(ByVal dteDateTo As Date) As DataSet
        Dim strDBType As String = getDatabaseType()

        Dim command As SqlCommand : Dim SQLiteCommand As SQLite.SQLiteCommand
        Dim connection As SqlConnection : Dim SQLiteConnection As SQLite.SQLiteConnection
        Dim adapter As SqlDataAdapter : Dim SQLiteAdapter As SQLite.SQLiteDataAdapter

        Dim strConn As String
        Dim dsFile As New DataSet

        ' The match is case-sensitive, so only "SQLEXPRESS" and "SQLite" run a query. Any other
        ' value falls through and returns an empty DataSet with no tables.
        Select Case strDBType
            Case "SQLEXPRESS"
                strConn = getConnString(strDBType, "")
                connection = New SqlConnection(strConn)
                command = New SqlCommand
                adapter = New SqlDataAdapter(command)
                Try
                    connection.Open()

                    With command
                        .Connection = connection
                        ' Six full counts can take longer than the default timeout on large
                        ' staging tables. This allows up to 120 seconds for the whole batch.
                        .CommandTimeout = 120
                        ' NOLOCK reads without waiting for writers, so a count can include rows
                        ' from a staging load that has not committed yet. The comparison is
                        ' strict, so rows effective exactly at dteDateTo are not counted.
                        .CommandText = "SELECT COUNT(*) As RecCount FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_TEMP WITH(NOLOCK) WHERE EffectiveDate < @EffectiveDate;" & _
                                       "SELECT COUNT(*) As RecCount FROM ttec_country_code_temp WITH(NOLOCK) WHERE EffectiveDate < @EffectiveDate;" & _
                                       "SELECT COUNT(*) As RecCount FROM ttec_customs_procedure_code_link_hs_temp WITH(NOLOCK) WHERE EffectiveDate < @EffectiveDate;" & _
                                       "SELECT COUNT(*) As RecCount FROM ttec_harmonise_system_code_temp WITH(NOLOCK) WHERE EffectiveDate < @EffectiveDate;" & _
                                       "SELECT COUNT(*) As RecCount FROM ttec_international_port_code_temp WITH(NOLOCK) WHERE EffectiveDate < @EffectiveDate;" & _
                                       "SELECT COUNT(*) As RecCount FROM ttec_singapore_place_code_temp WITH(NOLOCK) WHERE EffectiveDate < @EffectiveDate;"

                        ' All six statements share this one named parameter, so a single value
                        ' filters every table with the same cut-off.
                        .Parameters.AddWithValue("@EffectiveDate", dteDateTo)
                    End With

                    ' Fill returns one table for each result set of the batch, named Table, Table1
                    ' and so on. Table order therefore follows statement order, and reordering or
                    ' inserting a SELECT shifts every index that callers read.
                    adapter.Fill(dsFile)
                Catch ex As Exception
                    ' The exception is swallowed in every case and logged only for administrators.
                    ' The caller then gets a DataSet with fewer than six tables, or none. Callers
                    ' must check Tables.Count before indexing.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then LogNoPrompt(ex)
                Finally
                    connection.Close()
                    adapter.Dispose()
                    command.Dispose()
                End Try
            Case "SQLite"
                strConn = getConnString(strDBType, "")
                SQLiteConnection = New SQLite.SQLiteConnection(strConn)
                SQLiteCommand = New SQLite.SQLiteCommand
                SQLiteAdapter = New SQLite.SQLiteDataAdapter(SQLiteCommand)
                Try
                    SQLiteConnection.Open()

                    With SQLiteCommand
                        .Connection = SQLiteConnection
                        .CommandTimeout = 120
                        ' Keep this statement list in the same order as the SQL Server branch so
                        ' table indexes mean the same thing on both databases.
                        .CommandText = "SELECT COUNT(*) As RecCount FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_TEMP WHERE EffectiveDate < @EffectiveDate;" & _
                                       "SELECT COUNT(*) As RecCount FROM ttec_country_code_temp WHERE EffectiveDate < @EffectiveDate;" & _
                                       "SELECT COUNT(*) As RecCount FROM ttec_customs_procedure_code_link_hs_temp WHERE EffectiveDate < @EffectiveDate;" &
                                       "SELECT COUNT(*) As RecCount FROM ttec_harmonise_system_code_temp WHERE EffectiveDate < @EffectiveDate;" &
                                       "SELECT COUNT(*) As RecCount FROM ttec_international_port_code_temp WHERE EffectiveDate < @EffectiveDate;" &
                                       "SELECT COUNT(*) As RecCount FROM ttec_singapore_place_code_temp WHERE EffectiveDate < @EffectiveDate;"

                        .Parameters.AddWithValue("@EffectiveDate", dteDateTo)
                    End With

                    ' SQLite returns COUNT(*) as a 64-bit integer, while SQL Server returns a
                    ' 32-bit one. Read RecCount with a conversion rather than a direct cast so it
                    ' works for both.
                    SQLiteAdapter.Fill(dsFile)
                Catch ex As Exception
                    ' As in the SQL Server branch, a failure here is silent for
                    ' non-administrators. The DataSet may come back empty or partly filled.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then LogNoPrompt(ex)
                Finally
                    SQLiteConnection.Close()
                    SQLiteAdapter.Dispose()
                    SQLiteCommand.Dispose()
                End Try
        End Select

        ' This never returns Nothing. Emptiness or a short table list is how failure and an
        ' unknown database type show up.
        Return dsFile
    End Function
#End Region

End Class

#Region ".My.Resources"
Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' The manager is built on first use. No lock is taken, so two threads may each
                ' build one. Both look up the same base name, so whichever is kept serves the same
                ' data.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    ' The base name must match the root namespace plus the resource file name. If
                    ' they differ, every property below fails at lookup time.
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TradEConnect.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                ' Nothing here means lookups use the current thread's UI culture.
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                ' Setting this changes the culture for every later lookup through this module, on
                ' all threads.
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property app() As System.Drawing.Icon
            Get
                ' Every image property follows this pattern. GetObject returns Nothing when no
                ' resource has the name, and CType passes Nothing through. So a renamed resource
                ' gives a Nothing image, not an exception.
                Dim obj As Object = ResourceManager.GetObject("app", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property arrow_back_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_back_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow_forward_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_forward_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cargo_release() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cargo_release", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CalnoRix() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CalnoRix", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CalnoRix_Logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CalnoRix_Logo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CalnoRixITC() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CalnoRixITC", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property close2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("close2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property codemaint() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("codemaint", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property communication() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("communication", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property declaration() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("declaration", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property declaration_item() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("declaration_item", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DeclarationEntry() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DeclarationEntry", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DeclarationEntry1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DeclarationEntry1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property document() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("document", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property document_item() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("document_item", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property find_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("find_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_open_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder_open_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property help() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("help", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property home() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("home", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property InTray() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("InTray", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property links() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("links", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mail_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mail_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property maintenance() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("maintenance", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property maintenance_item() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("maintenance_item", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mhub_logo_white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mhub_logo_white", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OutTray() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OutTray", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Papers() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Papers", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PC() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PC", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pickup_order() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pickup_order", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property print_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("print_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ReceivingDeclaration() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ReceivingDeclaration", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property recv_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("recv_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property reports() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reports", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property save_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("save_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property send_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("send_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property shipment() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("shipment", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Signin() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Signin", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property skin() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("skin", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property skin2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("skin2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property skin3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("skin3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tools() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property warehouse() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("warehouse", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property warehouse_receipt() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("warehouse_receipt", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module

End Namespace
#End Region

#Region ".My"
Namespace My

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' The Synchronized wrapper makes reads and writes through this single shared instance
        ''' thread-safe.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            ' Settings are written on shutdown only when the application is set to save them on
            ' exit. Otherwise, changes made at run time are lost unless Save is called.
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get

#If _MyType = "WindowsForms" Then
                ' This outer check skips the lock once the handler is in place, so most reads cost
                ' only a flag test.
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        ' The check is repeated inside the lock so that two threads arriving
                        ' together cannot both attach the handler. Attaching it twice would save
                        ' settings twice on shutdown.
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.TradEConnect.My.MySettings
            Get
                ' Every My.Settings access goes through Default. The first access is therefore
                ' what attaches the shutdown save handler.
                Return Global.TradEConnect.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
#End Region
