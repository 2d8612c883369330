' Holds one company configuration record as private fields and moves it to and from a data layer
' through the IConfiguration interface, with a new ConfigurationDC created for each call.
' LoadRecord fetches the record for the current CompanyCRNumber into msConfiguration, and
' LoadObject copies it into the fields. Save and Update copy the fields back into msConfiguration
' before passing it to the data layer, so that struct always holds the last loaded or last written
' values, and Rollback restores from it. Property setters call Validate unless Loading is set, and
' Save and Update write only when mobjRules is empty and mblnDirty is True. LoadProxy, Delete and
' DeleteAll pass straight through to the data layer and leave the fields untouched.
Imports Business.Rules.Base
Imports System.Data
Imports Business.Rules.Base.Attributes
Imports System.Windows.Forms
Imports Business.Rules.Base.Errors
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC
''' <summary>
''' Loading, Validate, mobjRules, mblnDirty and CallChangedEvent are not declared here and come from
''' BusinessBase. This class only reads or assigns them, so validation and change notification
''' follow whatever the base class does with them.
''' </summary>
Public Class Configuration
    Inherits BusinessBase
#Region " Events and Delegates "
    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)
#End Region

#Region " Class Level Variables "
    ''' <summary>
    ''' Holds the last record read by LoadRecord or the last record sent by Save or Update. Rollback
    ''' copies it back into the fields, so it is the only undo point the class keeps.
    ''' </summary>
    Private msConfiguration As structConfiguration
    ''' <summary>
    ''' String fields start as "" rather than Nothing. The setters compare through Trim(), which
    ''' reads Nothing as "", so a field that a load left as Nothing can still be set.
    ''' </summary>
    Private mstrCompanyCRNumber As String = ""
    Private mstrCompanyName1 As String = ""
    Private mstrCompanyName2 As String = ""
    Private mstrCompanyAddress1 As String = ""
    Private mstrCompanyAddress2 As String = ""
    Private mstrCompanyAddress3 As String = ""
    Private mstrCompanyTelephoneNumber As String = ""
    Private mstrCompanyFaxNumber As String = ""
    Private mstrCompanyGSTRegistrationNumber As String = ""
    ''' <summary>
    ''' Numeric fields start at zero. The exact-compare setters below therefore treat an initial set
    ''' to 0 as no change and skip Validate.
    ''' </summary>
    Private mintDeclaringAgentIndicator As Integer = 0
    Private mdblIBGLimit As Double = 0.0
    Private mdblGSTReliefAmount As Double = 0.0
    Private mintGSTRate As Integer = 0
    Private mintCargoRemovalDurationImport As Integer = 0
    Private mintCargoRemovalDurationExport As Integer = 0
    Private mstrSystemDirectory As String = ""
    Private mstrDatabaseDirectory As String = ""
    Private mstrCommunicationDirectory As String = ""
    Private mstrThirdPartySoftware1 As String = ""
    Private mstrThirdPartySoftware1Directory As String = ""
    Private mstrThirdPartySoftware2 As String = ""
    Private mstrThirdPartySoftware2Directory As String = ""
    Private mstrThirdPartySoftware3 As String = ""
    Private mstrThirdPartySoftware3Directory As String = ""
    Private mstrContactPersonTitle As String = ""
    Private mstrContactPersonName As String = ""
    Private mstrContactPersonNationality As String = ""
    Private mstrContactPersonICNumber As String = ""
    Private mstrContactPersonTelephoneNumber As String = ""
    Private mstrContactPersonHandphoneNumber As String = ""
    Private mstrContactPersonFaxNumber As String = ""
    Private mstrContactPersonMailbox As String = ""
    Private mstrContactPersonEmail As String = ""
    ''' <summary>
    ''' Nothing for a Date is Date.MinValue, which is midnight on 1 January of year 1. A fresh
    ''' object holds that value here and in mdteTimeStamp until a load or a set replaces it.
    ''' </summary>
    Private mdteInstallationDate As Date = Nothing
    Private mdteTimeStamp As Date = Nothing
#End Region

#Region " Properties "
    ''' <summary>
    ''' This is the record key. ToString, LoadRecord, Delete, Save and Update all read
    ''' mstrCompanyCRNumber as the key.
    ''' </summary>
    <DisplayName("Company CR Number"), _
     NotEmpty(), _
     MaxLength(17), _
     NotNull()> _
    Public Property CompanyCRNumber() As String
        Get
            Return mstrCompanyCRNumber
        End Get
        Set(ByVal Value As String)
            ' The three properties marked NotEmpty and NotNull assign and validate on every set,
            ' even when the value is unchanged. They are CompanyCRNumber, CompanyName1 and
            ' CompanyAddress1, and re-entering the same text still reruns their rules.
            mstrCompanyCRNumber = Value
            If Not Loading Then
                Validate("CompanyCRNumber")
            End If
        End Set
    End Property

    <DisplayName("Company Name 1"), _
     NotEmpty(), _
     MaxLength(35), _
     NotNull()> _
      Public Property CompanyName1() As String
        Get
            Return mstrCompanyName1
        End Get
        Set(ByVal Value As String)
            ' Like CompanyCRNumber, this setter has no change check, so each assignment calls
            ' Validate when not loading.
            mstrCompanyName1 = Value
            If Not Loading Then
                Validate("CompanyName1")
            End If
        End Set
    End Property

    <DisplayName("Company Name 2"), _
    MaxLength(35)> _
    Public Property CompanyName2() As String
        Get
            Return mstrCompanyName2
        End Get
        Set(ByVal Value As String)
            ' Only the stored side is trimmed before comparing. With "ABC " stored, setting "ABC"
            ' counts as unchanged, so the trailing space stays and Validate is skipped. With "ABC"
            ' stored, setting "ABC " differs and is stored exactly as given, space included.
            If Trim(mstrCompanyName2) <> Value Then
                mstrCompanyName2 = Value
                If Not Loading Then
                    Validate("CompanyName2")
                End If
            End If
        End Set
    End Property

    <DisplayName("Company Address 1"), _
    MaxLength(35), _
    NotNull(), _
    NotEmpty()> _
    Public Property CompanyAddress1() As String
        Get
            Return mstrCompanyAddress1
        End Get
        Set(ByVal Value As String)
            ' This setter uses the same unconditional assign-then-validate pattern as
            ' CompanyCRNumber and CompanyName1, not the trimmed comparison used by the optional
            ' address lines.
            mstrCompanyAddress1 = Value
            If Not Loading Then
                Validate("CompanyAddress1")
            End If
        End Set
    End Property

    <DisplayName("Company Address 2"), _
    MaxLength(35)> _
    Public Property CompanyAddress2() As String
        Get
            Return mstrCompanyAddress2
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing as "". Setting Nothing over a stored "" is
            ' therefore seen as equal, and the field stays "" rather than becoming Nothing.
            If Trim(mstrCompanyAddress2) <> Value Then
                mstrCompanyAddress2 = Value
                If Not Loading Then
                    Validate("CompanyAddress2")
                End If
            End If
        End Set
    End Property

    <DisplayName("Company Address 3"), _
    MaxLength(35)> _
    Public Property CompanyAddress3() As String
        Get
            Return mstrCompanyAddress3
        End Get
        Set(ByVal Value As String)
            If Trim(mstrCompanyAddress3) <> Value Then
                mstrCompanyAddress3 = Value
                If Not Loading Then
                    Validate("CompanyAddress3")
                End If
            End If
        End Set
    End Property

    <DisplayName("Telephone Number"), _
    MaxLength(25)> _
    Public Property CompanyTelephoneNumber() As String
        Get
            Return mstrCompanyTelephoneNumber
        End Get
        Set(ByVal Value As String)
            ' The setter never trims the incoming value. Trim only decides whether the set is
            ' skipped, so leading or trailing spaces typed by a user are stored and count toward
            ' MaxLength.
            If Trim(mstrCompanyTelephoneNumber) <> Value Then
                mstrCompanyTelephoneNumber = Value
                If Not Loading Then
                    Validate("CompanyTelephoneNumber")
                End If
            End If
        End Set
    End Property

    <DisplayName("Company Fax Number"), _
    MaxLength(25)> _
    Public Property CompanyFaxNumber() As String
        Get
            Return mstrCompanyFaxNumber
        End Get
        Set(ByVal Value As String)
            If Trim(mstrCompanyFaxNumber) <> Value Then
                mstrCompanyFaxNumber = Value
                If Not Loading Then
                    Validate("CompanyFaxNumber")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other text properties, this one has no MaxLength attribute, only a DisplayName.
    ''' </summary>
    <DisplayName("Company GST Registration Number")> _
    Public Property CompanyGSTRegistrationNumber() As String
        Get
            Return mstrCompanyGSTRegistrationNumber
        End Get
        Set(ByVal Value As String)
            If Trim(mstrCompanyGSTRegistrationNumber) <> Value Then
                mstrCompanyGSTRegistrationNumber = Value
                If Not Loading Then
                    Validate("CompanyGSTRegistrationNumber")
                End If
            End If
        End Set
    End Property

    <DisplayName("Declaring Agent Indicator")> _
    Public Property DeclaringAgentIndicator() As Integer
        Get
            Return mintDeclaringAgentIndicator
        End Get
        Set(ByVal Value As Integer)
            ' Numeric setters compare exactly, with no trimming or rounding. Setting 0 over the
            ' initial 0 changes nothing and does not validate.
            If mintDeclaringAgentIndicator <> Value Then
                mintDeclaringAgentIndicator = Value
                If Not Loading Then
                    Validate("DeclaringAgentIndicator")
                End If
            End If
        End Set
    End Property

    <DisplayName("IBG Limit")> _
    Public Property IBGLimit() As Double
        Get
            Return mdblIBGLimit
        End Get
        Set(ByVal Value As Double)
            ' The Double comparison is exact, so 1000.0 against 1000.0000001 counts as a change,
            ' is stored and triggers Validate.
            If mdblIBGLimit <> Value Then
                mdblIBGLimit = Value
                If Not Loading Then
                    Validate("IBGLimit")
                End If
            End If
        End Set
    End Property

    <DisplayName("GST Relief Amount")> _
    Public Property GSTReliefAmount() As Double
        Get
            Return mdblGSTReliefAmount
        End Get
        Set(ByVal Value As Double)
            ' This follows the same exact-compare pattern as IBGLimit. An unchanged amount is not
            ' revalidated.
            If mdblGSTReliefAmount <> Value Then
                mdblGSTReliefAmount = Value
                If Not Loading Then
                    Validate("GSTReliefAmount")
                End If
            End If
        End Set
    End Property

    <DisplayName("GST Rate"), _
    MaxLength(2)> _
    Public Property GSTRate() As Integer
        Get
            Return mintGSTRate
        End Get
        Set(ByVal Value As Integer)
            If mintGSTRate <> Value Then
                mintGSTRate = Value
                If Not Loading Then
                    Validate("GSTRate")
                End If
            End If
        End Set
    End Property

    <DisplayName("Cargo Removal Duraction Import")> _
    Public Property CargoRemovalDurationImport() As Integer
        Get
            Return mintCargoRemovalDurationImport
        End Get
        Set(ByVal Value As Integer)
            ' The import and export durations are separate fields with identical setters. Changing
            ' one does not touch or revalidate the other.
            If mintCargoRemovalDurationImport <> Value Then
                mintCargoRemovalDurationImport = Value
                If Not Loading Then
                    Validate("CargoRemovalDurationImport")
                End If
            End If
        End Set
    End Property

    <DisplayName("Cargo Removal Duration Export")> _
    Public Property CargoRemovalDurationExport() As Integer
        Get
            Return mintCargoRemovalDurationExport
        End Get
        Set(ByVal Value As Integer)
            If mintCargoRemovalDurationExport <> Value Then
                mintCargoRemovalDurationExport = Value
                If Not Loading Then
                    Validate("CargoRemovalDurationExport")
                End If
            End If
        End Set
    End Property

    <DisplayName("System Directory"), _
    MaxLength(100)> _
    Public Property SystemDirectory() As String
        Get
            Return mstrSystemDirectory
        End Get
        Set(ByVal Value As String)
            ' A directory path is kept as plain text. Nothing in this class checks that it exists
            ' or normalises separators, so "C:\Data" and "C:\Data\" are different values.
            If Trim(mstrSystemDirectory) <> Value Then
                mstrSystemDirectory = Value
                If Not Loading Then
                    Validate("SystemDirectory")
                End If
            End If
        End Set
    End Property

    <DisplayName("Database Directory"), _
    MaxLength(100)> _
    Public Property DatabaseDirectory() As String
        Get
            Return mstrDatabaseDirectory
        End Get
        Set(ByVal Value As String)
            If Trim(mstrDatabaseDirectory) <> Value Then
                mstrDatabaseDirectory = Value
                If Not Loading Then
                    Validate("DatabaseDirectory")
                End If
            End If
        End Set
    End Property

    <DisplayName("Communication Directory"), _
    MaxLength(100)> _
    Public Property CommunicationDirectory() As String
        Get
            Return mstrCommunicationDirectory
        End Get
        Set(ByVal Value As String)
            If Trim(mstrCommunicationDirectory) <> Value Then
                mstrCommunicationDirectory = Value
                If Not Loading Then
                    Validate("CommunicationDirectory")
                End If
            End If
        End Set
    End Property

    <DisplayName("Third Party Software 1"), _
    MaxLength(50)> _
    Public Property ThirdPartySoftware1() As String
        Get
            Return mstrThirdPartySoftware1
        End Get
        Set(ByVal Value As String)
            ' Each of the three software and directory pairs is two independent properties.
            ' Setting the name does not clear, check or validate the matching directory.
            If Trim(mstrThirdPartySoftware1) <> Value Then
                mstrThirdPartySoftware1 = Value
                If Not Loading Then
                    Validate("ThirdPartySoftware1")
                End If
            End If
        End Set
    End Property

    <DisplayName("Third Party Software 1 Directory"), _
    MaxLength(50)> _
    Public Property ThirdPartySoftware1Directory() As String
        Get
            Return mstrThirdPartySoftware1Directory
        End Get
        Set(ByVal Value As String)
            If Trim(mstrThirdPartySoftware1Directory) <> Value Then
                mstrThirdPartySoftware1Directory = Value
                If Not Loading Then
                    Validate("ThirdPartySoftware1Directory")
                End If
            End If
        End Set
    End Property

    <DisplayName("Third Party Software 2"), _
    MaxLength(50)> _
    Public Property ThirdPartySoftware2() As String
        Get
            Return mstrThirdPartySoftware2
        End Get
        Set(ByVal Value As String)
            If Trim(mstrThirdPartySoftware2) <> Value Then
                mstrThirdPartySoftware2 = Value
                If Not Loading Then
                    Validate("ThirdPartySoftware2")
                End If
            End If
        End Set
    End Property

    <DisplayName("Third Party Software 2 Directory"), _
    MaxLength(50)> _
    Public Property ThirdPartySoftware2Directory() As String
        Get
            Return mstrThirdPartySoftware2Directory
        End Get
        Set(ByVal Value As String)
            If Trim(mstrThirdPartySoftware2Directory) <> Value Then
                mstrThirdPartySoftware2Directory = Value
                If Not Loading Then
                    Validate("ThirdPartySoftware2Directory")
                End If
            End If
        End Set
    End Property

    <DisplayName("Third Party Software 3"), _
    MaxLength(50)> _
    Public Property ThirdPartySoftware3() As String
        Get
            Return mstrThirdPartySoftware3
        End Get
        Set(ByVal Value As String)
            If Trim(mstrThirdPartySoftware3) <> Value Then
                mstrThirdPartySoftware3 = Value
                If Not Loading Then
                    Validate("ThirdPartySoftware3")
                End If
            End If
        End Set
    End Property

    <DisplayName("Third Party Software 3 Directory"), _
    MaxLength(50)> _
    Public Property ThirdPartySoftware3Directory() As String
        Get
            Return mstrThirdPartySoftware3Directory
        End Get
        Set(ByVal Value As String)
            If Trim(mstrThirdPartySoftware3Directory) <> Value Then
                mstrThirdPartySoftware3Directory = Value
                If Not Loading Then
                    Validate("ThirdPartySoftware3Directory")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' All the contact person fields are optional text with only a MaxLength rule, and all use the
    ''' trimmed-compare setter.
    ''' </summary>
    <DisplayName("Contact Person Title"), _
    MaxLength(10)> _
    Public Property ContactPersonTitle() As String
        Get
            Return mstrContactPersonTitle
        End Get
        Set(ByVal Value As String)
            If Trim(mstrContactPersonTitle) <> Value Then
                mstrContactPersonTitle = Value
                If Not Loading Then
                    Validate("ContactPersonTitle")
                End If
            End If
        End Set
    End Property

    <DisplayName("Contact Person Name"), _
    MaxLength(35)> _
    Public Property ContactPersonName() As String
        Get
            Return mstrContactPersonName
        End Get
        Set(ByVal Value As String)
            If Trim(mstrContactPersonName) <> Value Then
                mstrContactPersonName = Value
                If Not Loading Then
                    Validate("ContactPersonName")
                End If
            End If
        End Set
    End Property

    <DisplayName("Contact Person Nationality"), _
    MaxLength(20)> _
    Public Property ContactPersonNationality() As String
        Get
            Return mstrContactPersonNationality
        End Get
        Set(ByVal Value As String)
            If Trim(mstrContactPersonNationality) <> Value Then
                mstrContactPersonNationality = Value
                If Not Loading Then
                    Validate("ContactPersonNationality")
                End If
            End If
        End Set
    End Property


    <DisplayName("Contact Person IC Number"), _
    MaxLength(17)> _
    Public Property ContactPersonICNumber() As String
        Get
            Return mstrContactPersonICNumber
        End Get
        Set(ByVal Value As String)
            ' The trimmed comparison applies to the identity number too. Re-entering it with only
            ' an added trailing space over a trimmed stored value is stored as a change.
            If Trim(mstrContactPersonICNumber) <> Value Then
                mstrContactPersonICNumber = Value
                If Not Loading Then
                    Validate("ContactPersonICNumber")
                End If
            End If
        End Set
    End Property

    <DisplayName("Contact Person Telephone Number"), _
    MaxLength(25)> _
    Public Property ContactPersonTelephoneNumber() As String
        Get
            Return mstrContactPersonTelephoneNumber
        End Get
        Set(ByVal Value As String)
            If Trim(mstrContactPersonTelephoneNumber) <> Value Then
                mstrContactPersonTelephoneNumber = Value
                If Not Loading Then
                    Validate("ContactPersonTelephoneNumber")
                End If
            End If
        End Set
    End Property

    <DisplayName("Contact Person Handphone Number"), _
    MaxLength(25)> _
    Public Property ContactPersonHandphoneNumber() As String
        Get
            Return mstrContactPersonHandphoneNumber
        End Get
        Set(ByVal Value As String)
            If Trim(mstrContactPersonHandphoneNumber) <> Value Then
                mstrContactPersonHandphoneNumber = Value
                If Not Loading Then
                    Validate("ContactPersonHandphoneNumber")
                End If
            End If
        End Set
    End Property

    <DisplayName("Contact Person Fax Number"), _
    MaxLength(25)> _
    Public Property ContactPersonFaxNumber() As String
        Get
            Return mstrContactPersonFaxNumber
        End Get
        Set(ByVal Value As String)
            If Trim(mstrContactPersonFaxNumber) <> Value Then
                mstrContactPersonFaxNumber = Value
                If Not Loading Then
                    Validate("ContactPersonFaxNumber")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' This has the shortest length limit among the contact fields, 15 characters. The number
    ''' applies to the untrimmed value the setter stores.
    ''' </summary>
    <DisplayName("Contact Person Mailbox"), _
    MaxLength(15)> _
    Public Property ContactPersonMailbox() As String
        Get
            Return mstrContactPersonMailbox
        End Get
        Set(ByVal Value As String)
            If Trim(mstrContactPersonMailbox) <> Value Then
                mstrContactPersonMailbox = Value
                If Not Loading Then
                    Validate("ContactPersonMailbox")
                End If
            End If
        End Set
    End Property

    <DisplayName("Contact Person Email"), _
    MaxLength(35)> _
    Public Property ContactPersonEmail() As String
        Get
            Return mstrContactPersonEmail
        End Get
        Set(ByVal Value As String)
            ' Only length is constrained, through MaxLength(35). No address format check happens
            ' in this class.
            If Trim(mstrContactPersonEmail) <> Value Then
                mstrContactPersonEmail = Value
                If Not Loading Then
                    Validate("ContactPersonEmail")
                End If
            End If
        End Set
    End Property

    <DisplayName("Installation Date")> _
    Public Property InstallationDate() As Date
        Get
            Return mdteInstallationDate
        End Get
        Set(ByVal Value As Date)
            ' The Date comparison includes the time of day. With 1 March at 00:00 stored, setting
            ' 1 March at 09:30 counts as a change and validates.
            If mdteInstallationDate <> Value Then
                mdteInstallationDate = Value
                If Not Loading Then
                    Validate("InstallationDate")
                End If
            End If
        End Set
    End Property

    <DisplayName("Time Stamp")> _
    Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            ' Save and Update send back whatever LoadRecord read or a caller set. Nothing in this
            ' class stamps this field with the current time.
            If mdteTimeStamp <> Value Then
                mdteTimeStamp = Value
                If Not Loading Then
                    Validate("TimeStamp")
                End If
            End If
        End Set
    End Property
#End Region


#Region " New "
    ''' <summary>
    ''' A fresh BrokenRules starts with CompanyCRNumber flagged, so mobjRules.Count is at least 1.
    ''' Save and Update skip the write until that rule has left the collection.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        mobjRules = New BrokenRules
        mobjRules.BrokenRule("CompanyCRNumber", True)
    End Sub
    ''' <summary>
    ''' This constructor sets the key field directly, bypassing the setter, so no Validate runs and
    ''' no rule is flagged. LoadRecord and Delete can then use the key right away, because both read
    ''' mstrCompanyCRNumber.
    ''' </summary>
    Public Sub New(ByVal strCompanyCRNumber As String)
        MyBase.New()
        mobjRules = New BrokenRules
        mstrCompanyCRNumber = strCompanyCRNumber
    End Sub
#End Region

#Region " ToString "
    ''' <summary>
    ''' This returns only the key. For an object built with the parameterless constructor, that is
    ''' "" from the field initializer.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mstrCompanyCRNumber
    End Function
#End Region

#Region " LoadProxy "
    ''' <summary>
    ''' Asks a new ConfigurationDC for a DataSet and returns it as is. Any exception from the data
    ''' layer reaches the caller, and no field or rule of this object changes.
    ''' </summary>
    Public Function LoadProxy() As System.Data.DataSet
        Dim dsProxy As System.Data.DataSet
        Try
            Dim objInterface As IConfiguration = New ConfigurationDC
            dsProxy = objInterface.LoadProxy
            objInterface = Nothing
        Catch ex As Exception
            Throw ex
        End Try
        Return dsProxy
    End Function
#End Region

#Region " LoadRecord "
    Public Sub LoadRecord()
        Dim objInterface As IConfiguration = New ConfigurationDC
        ' Reads by the current mstrCompanyCRNumber, so the key must be set first, through the
        ' one-argument constructor or the property. The result is kept in msConfiguration before
        ' LoadObject copies it out, so Rollback can restore it.
        msConfiguration = objInterface.LoadRecord(mstrCompanyCRNumber)
        LoadObject()
        objInterface = Nothing
    End Sub

    ''' <summary>
    ''' Writes the private fields directly rather than through the properties, so no Validate call
    ''' runs whatever Loading says, and mobjRules and mblnDirty are left as they were. A member
    ''' added to the struct must also be copied here and in both Save and Update, or it will be
    ''' dropped on load or never written.
    ''' </summary>
    Private Sub LoadObject()
        mstrCompanyCRNumber = msConfiguration.CompanyCRNumber
        mstrCompanyName1 = msConfiguration.CompanyName1
        mstrCompanyName2 = msConfiguration.CompanyName2
        mstrCompanyAddress1 = msConfiguration.CompanyAddress1
        mstrCompanyAddress2 = msConfiguration.CompanyAddress2
        mstrCompanyAddress3 = msConfiguration.CompanyAddress3
        mstrCompanyTelephoneNumber = msConfiguration.CompanyTelephoneNumber
        mstrCompanyFaxNumber = msConfiguration.CompanyFaxNumber
        mstrCompanyGSTRegistrationNumber = msConfiguration.CompanyGSTRegistrationNumber
        mintDeclaringAgentIndicator = msConfiguration.DeclaringAgentIndicator
        mdblIBGLimit = msConfiguration.IBGLimit
        mdblGSTReliefAmount = msConfiguration.GSTReliefAmount
        mintGSTRate = msConfiguration.GSTRate
        mintCargoRemovalDurationImport = msConfiguration.CargoRemovalDurationImport
        mintCargoRemovalDurationExport = msConfiguration.CargoRemovalDurationExport
        mstrSystemDirectory = msConfiguration.SystemDirectory
        mstrDatabaseDirectory = msConfiguration.DatabaseDirectory
        mstrCommunicationDirectory = msConfiguration.CommunicationDirectory
        mstrThirdPartySoftware1 = msConfiguration.ThirdPartySoftware1
        mstrThirdPartySoftware1Directory = msConfiguration.ThirdPartySoftware1Directory
        mstrThirdPartySoftware2 = msConfiguration.ThirdPartySoftware2
        mstrThirdPartySoftware2Directory = msConfiguration.ThirdPartySoftware2Directory
        mstrThirdPartySoftware3 = msConfiguration.ThirdPartySoftware3
        mstrThirdPartySoftware3Directory = msConfiguration.ThirdPartySoftware3Directory
        mstrContactPersonTitle = msConfiguration.ContactPersonTitle
        mstrContactPersonName = msConfiguration.ContactPersonName
        mstrContactPersonNationality = msConfiguration.ContactPersonNationality
        mstrContactPersonICNumber = msConfiguration.ContactPersonICNumber
        mstrContactPersonTelephoneNumber = msConfiguration.ContactPersonTelephoneNumber
        mstrContactPersonHandphoneNumber = msConfiguration.ContactPersonHandphoneNumber
        mstrContactPersonFaxNumber = msConfiguration.ContactPersonFaxNumber
        mstrContactPersonMailbox = msConfiguration.ContactPersonMailbox
        mstrContactPersonEmail = msConfiguration.ContactPersonEmail
        mdteInstallationDate = msConfiguration.InstallationDate
        mdteTimeStamp = msConfiguration.TimeStamp
    End Sub
#End Region

#Region " Rollback "
    Public Sub Rollback()
        ' Discards field edits by copying msConfiguration back in, again without running any
        ' setter. After a successful Save or Update, this restores the values just written rather
        ' than the values originally loaded.
        LoadObject()
    End Sub
#End Region

#Region " Delete "
    Public Sub Delete()
        Try
            Dim objInterface As IConfiguration = New ConfigurationDC
            ' Deletes by the key currently in the field. If CompanyCRNumber was edited after
            ' loading, this key can differ from the loaded one, and the object's fields keep their
            ' values afterwards.
            objInterface.Delete(mstrCompanyCRNumber)
            objInterface = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region " DeleteAll "
    Public Sub DeleteAll()
        Try
            Dim objInterface As IConfiguration = New ConfigurationDC
            ' Makes one DeleteProxy call with no key, so unlike Delete it does not depend on
            ' CompanyCRNumber.
            objInterface.DeleteProxy()
            objInterface = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region " Save "
    Public Overloads Sub Save()
        ' The write is skipped when any rule is broken or nothing is dirty. In that case no
        ' exception is thrown and no event fires, so the caller gets no sign that nothing was
        ' saved.
        If mobjRules.Count = 0 Then
            Try
                If mblnDirty Then
                    Dim objInterface As IConfiguration
                    Dim strHoldKey As String = mstrCompanyCRNumber
                    ' Every field is copied into msConfiguration before the data call. If the call
                    ' throws, mblnDirty stays True and msConfiguration already holds the edited
                    ' values, which a later Rollback would bring back.
                    msConfiguration.CompanyCRNumber = mstrCompanyCRNumber
                    msConfiguration.CompanyName1 = mstrCompanyName1
                    msConfiguration.CompanyName2 = mstrCompanyName2
                    msConfiguration.CompanyAddress1 = mstrCompanyAddress1
                    msConfiguration.CompanyAddress2 = mstrCompanyAddress2
                    msConfiguration.CompanyAddress3 = mstrCompanyAddress3
                    msConfiguration.CompanyTelephoneNumber = mstrCompanyTelephoneNumber
                    msConfiguration.CompanyFaxNumber = mstrCompanyFaxNumber
                    msConfiguration.CompanyGSTRegistrationNumber = mstrCompanyGSTRegistrationNumber
                    msConfiguration.DeclaringAgentIndicator = mintDeclaringAgentIndicator
                    msConfiguration.IBGLimit = mdblIBGLimit
                    msConfiguration.GSTReliefAmount = mdblGSTReliefAmount
                    msConfiguration.GSTRate = mintGSTRate
                    msConfiguration.CargoRemovalDurationImport = mintCargoRemovalDurationImport
                    msConfiguration.CargoRemovalDurationExport = mintCargoRemovalDurationExport
                    msConfiguration.SystemDirectory = mstrSystemDirectory
                    msConfiguration.DatabaseDirectory = mstrDatabaseDirectory
                    msConfiguration.CommunicationDirectory = mstrCommunicationDirectory
                    msConfiguration.ThirdPartySoftware1 = mstrThirdPartySoftware1
                    msConfiguration.ThirdPartySoftware1Directory = mstrThirdPartySoftware1Directory
                    msConfiguration.ThirdPartySoftware2 = mstrThirdPartySoftware2
                    msConfiguration.ThirdPartySoftware2Directory = mstrThirdPartySoftware2Directory
                    msConfiguration.ThirdPartySoftware3 = mstrThirdPartySoftware3
                    msConfiguration.ThirdPartySoftware3Directory = mstrThirdPartySoftware3Directory
                    msConfiguration.ContactPersonTitle = mstrContactPersonTitle
                    msConfiguration.ContactPersonName = mstrContactPersonName
                    msConfiguration.ContactPersonNationality = mstrContactPersonNationality
                    msConfiguration.ContactPersonICNumber = mstrContactPersonICNumber
                    msConfiguration.ContactPersonTelephoneNumber = mstrContactPersonTelephoneNumber
                    msConfiguration.ContactPersonHandphoneNumber = mstrContactPersonHandphoneNumber
                    msConfiguration.ContactPersonFaxNumber = mstrContactPersonFaxNumber
                    msConfiguration.ContactPersonMailbox = mstrContactPersonMailbox
                    msConfiguration.ContactPersonEmail = mstrContactPersonEmail
                    msConfiguration.InstallationDate = mdteInstallationDate
                    msConfiguration.TimeStamp = mdteTimeStamp
                    objInterface = New ConfigurationDC
                    objInterface.Save(msConfiguration)
                    objInterface = Nothing
                    ' The Changed event is raised as Added only after the data layer returns.
                    ' mblnDirty is cleared last, so a second Save with no new edits does nothing.
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                    mblnDirty = False
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End If
    End Sub
#End Region

#Region " Update "
    ''' <summary>
    ''' Uses the same rule and dirty gates, and the same field copying, as Save. It differs in
    ''' calling Update on the data layer with the key as a second argument and raising the event as
    ''' Updated.
    ''' </summary>
    Public Sub Update()
        If mobjRules.Count = 0 Then
            Try
                If mblnDirty Then
                    Dim objInterface As IConfiguration
                    Dim strHoldKey As String = mstrCompanyCRNumber
                    msConfiguration.CompanyCRNumber = mstrCompanyCRNumber
                    msConfiguration.CompanyName1 = mstrCompanyName1
                    msConfiguration.CompanyName2 = mstrCompanyName2
                    msConfiguration.CompanyAddress1 = mstrCompanyAddress1
                    msConfiguration.CompanyAddress2 = mstrCompanyAddress2
                    msConfiguration.CompanyAddress3 = mstrCompanyAddress3
                    msConfiguration.CompanyTelephoneNumber = mstrCompanyTelephoneNumber
                    msConfiguration.CompanyFaxNumber = mstrCompanyFaxNumber
                    msConfiguration.CompanyGSTRegistrationNumber = mstrCompanyGSTRegistrationNumber
                    msConfiguration.DeclaringAgentIndicator = mintDeclaringAgentIndicator
                    msConfiguration.IBGLimit = mdblIBGLimit
                    msConfiguration.GSTReliefAmount = mdblGSTReliefAmount
                    msConfiguration.GSTRate = mintGSTRate
                    msConfiguration.CargoRemovalDurationImport = mintCargoRemovalDurationImport
                    msConfiguration.CargoRemovalDurationExport = mintCargoRemovalDurationExport
                    msConfiguration.SystemDirectory = mstrSystemDirectory
                    msConfiguration.DatabaseDirectory = mstrDatabaseDirectory
                    msConfiguration.CommunicationDirectory = mstrCommunicationDirectory
                    msConfiguration.ThirdPartySoftware1 = mstrThirdPartySoftware1
                    msConfiguration.ThirdPartySoftware1Directory = mstrThirdPartySoftware1Directory
                    msConfiguration.ThirdPartySoftware2 = mstrThirdPartySoftware2
                    msConfiguration.ThirdPartySoftware2Directory = mstrThirdPartySoftware2Directory
                    msConfiguration.ThirdPartySoftware3 = mstrThirdPartySoftware3
                    msConfiguration.ThirdPartySoftware3Directory = mstrThirdPartySoftware3Directory
                    msConfiguration.ContactPersonTitle = mstrContactPersonTitle
                    msConfiguration.ContactPersonName = mstrContactPersonName
                    msConfiguration.ContactPersonNationality = mstrContactPersonNationality
                    msConfiguration.ContactPersonICNumber = mstrContactPersonICNumber
                    msConfiguration.ContactPersonTelephoneNumber = mstrContactPersonTelephoneNumber
                    msConfiguration.ContactPersonHandphoneNumber = mstrContactPersonHandphoneNumber
                    msConfiguration.ContactPersonFaxNumber = mstrContactPersonFaxNumber
                    msConfiguration.ContactPersonMailbox = mstrContactPersonMailbox
                    msConfiguration.ContactPersonEmail = mstrContactPersonEmail
                    msConfiguration.InstallationDate = mdteInstallationDate
                    msConfiguration.TimeStamp = mdteTimeStamp
                    objInterface = New ConfigurationDC
                    ' The key passed here is the same mstrCompanyCRNumber just placed in the
                    ' struct, so both arguments carry the same value.
                    objInterface.Update(msConfiguration, mstrCompanyCRNumber)
                    objInterface = Nothing
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                    ' Cleared after the event is raised, so handlers still see mblnDirty as True
                    ' while they run; the same order holds in Save.
                    mblnDirty = False
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End If
    End Sub
#End Region

End Class
