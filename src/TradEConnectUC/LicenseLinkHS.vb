' Holds one link between an in-house short code and a license, with remarks, as an editable
' business object built on BusinessBase. Values come either from the three-argument constructor or
' from LoadRecord, which asks the LicenseLinkHSDC data class for the record and copies it into the
' fields through LoadObject; Rollback repeats that copy. Property setters validate only while
' Loading is False. Save and Update write through the data class only when no broken rules remain
' and the object is dirty, then raise the changed event and clear the dirty flag.
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports TradEConnectShared

''' [Purpose] Represent one record in table LicenseLinkHS table.
''' [Description] Define fields, field attributes for validation,
'''               define methods, things to do, when fields change,
'''               methods that is called automatically, when fields
'''               change. (developer can modify this cursor with job).
Public Class LicenseLinkHS
    Inherits BusinessBase

 
#Region "Declare Variables"
    ''' <summary>
    ''' Holds the record last returned by LoadRecord. Rollback restores the fields from it, so it
    ''' stays the baseline until the next LoadRecord.
    ''' </summary>
    Private msLicenseLinkHS As Structures.structLicenseLinkHS
    Private mstrInhouseShortCode As String = ""
    Private mstrLicense As String = ""
    Private mstrRemarks As String = ""
    Private mdteTimeStamp As DateTime = #12:00:00 AM#
    ''' <summary>
    ''' Filled just before each write and handed to the data class by Save and Update. It persists
    ''' between calls, so any field a write does not set keeps its earlier value.
    ''' </summary>
    Private sLicenseLinkHS As Structures.structLicenseLinkHS
#End Region

#Region "Increasing Variables"

    <NotNull()> _
    <NotEmpty()> _
    <DisplayName("Inhouse Short Code")> _
    <MaxLength(10)> _
    Public Property InhouseShortCode() As String
        Get
            Return mstrInhouseShortCode
        End Get
        Set(ByVal Value As String)

            mstrInhouseShortCode = Value
            ' Unlike License and Remarks, every assignment is kept and validated, even when the
            ' value is unchanged.
            If Loading = False Then Validate("InhouseShortCode")

        End Set
    End Property

    <DisplayName("License")> _
    <MaxLength(35)> _
    Public Property License() As String
        Get
            Return mstrLicense
        End Get
        Set(ByVal Value As String)
            ' The stored value is trimmed before comparing but the new one is not. With stored "L1
            ' " and new "L1", nothing is assigned and no validation runs, so the untrimmed text
            ' stays.
            If Not mstrLicense.Trim = Value Then
                mstrLicense = Value
                If Loading = False Then Validate("License")
            End If
        End Set
    End Property

    <DisplayName("Remarks")> _
    <MaxLength(255)> _
    Public Property Remarks() As String
        Get
            Return mstrRemarks
        End Get
        Set(ByVal Value As String)
            ' Uses the same comparison as License, so a new value equal to the trimmed stored text
            ' is ignored.
            If Not mstrRemarks.Trim = Value Then
                mstrRemarks = Value
                If Loading = False Then Validate("Remarks")
            End If
        End Set
    End Property

#End Region

    Public Delegate Sub ErrsEventHandler(ByVal obj As Errors.BusinessErrors)
    Public Event Errs As ErrsEventHandler


#Region "Constructors"
    ''' <summary>
    ''' Starts with four rules marked broken, including HSCode, so Save and Update do nothing until
    ''' those rules are cleared and mobjRules.Count reaches 0.
    ''' </summary>
    Public Sub New()
        mobjRules = New BrokenRules
        mobjRules.BrokenRule("InhouseShortCode", True)
        mobjRules.BrokenRule("HSCode", True)
        mobjRules.BrokenRule("License", True)
        mobjRules.BrokenRule("Remarks", True)
    End Sub

    ''' <summary>
    ''' Starts with an empty rule set and assigns the given values straight to the fields, bypassing
    ''' the setters. No validation runs, and Save's rule check passes at once.
    ''' </summary>
    Public Sub New(ByVal strInhouseShortCode As String, _
                   ByVal strLicense As String, _
                   ByVal strRemarks As String)

        mobjRules = New BrokenRules
        mstrInhouseShortCode = strInhouseShortCode
        mstrLicense = strLicense
        mstrRemarks = strRemarks
    End Sub

    ''' <summary>
    ''' Joins the three values with no separator; for example "HS01", "L9" and "OK" give "HS01L9OK".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.mstrInhouseShortCode & Me.mstrLicense & Me.mstrRemarks
    End Function
#End Region


#Region "Load Record"
    ''' [Description] This function is used to load LicenseLinkHS information from the database into the object.
    Public Sub LoadRecord()

        Try
            
            Dim objILicenseLinkHS As Interfaces.ILicenseLinkHS = New TradEConnectDC.LicenseLinkHSDC

            ' The three current field values are the lookup arguments, so they must be set before
            ' calling. The returned structure replaces the baseline that Rollback uses.
            msLicenseLinkHS = objILicenseLinkHS.LoadRecord(mstrInhouseShortCode, mstrLicense, mstrRemarks)
            LoadObject()
            
            objILicenseLinkHS = Nothing
   
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Writes the fields directly, skipping the setters, so nothing is validated and the dirty flag
    ''' is not touched here.
    ''' </summary>
    Private Sub LoadObject()
        mstrInhouseShortCode = msLicenseLinkHS.InhouseShortCode
        mstrLicense = msLicenseLinkHS.License
        mstrRemarks = msLicenseLinkHS.Remarks
    End Sub
#End Region

#Region "Rollback"
    ''' [Description] This function is used to rollback the information of the object.
    Public Sub Rollback()
        LoadObject()
    End Sub
#End Region

#Region "Delete"
    ''' [Description] This function is used to delete a LicenseLinkHS object from database.
    Public Sub Delete()

        Try
            Dim objILicenseLinkHS As Interfaces.ILicenseLinkHS = New TradEConnectDC.LicenseLinkHSDC
            ' Passes all three current field values, so edits made since loading change which
            ' values are sent to the data class.
            objILicenseLinkHS.Delete(mstrInhouseShortCode, mstrLicense, mstrRemarks)
            objILicenseLinkHS = Nothing
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
#End Region

#Region "Save"
    ''' [Description] This function is used to save the LicenseLinkHS object information to the database.
    Public Sub Save()
        Dim objILicenseLinkHS As Interfaces.ILicenseLinkHS

        ' A nonzero broken-rule count makes Save return quietly, without writing or raising an
        ' event.
        If mobjRules.Count = 0 Then

            Try
                If mblnDirty Then
                    
                    Dim strInhouseShortCode As String = mstrInhouseShortCode
                    Dim strLicense As String = mstrLicense
                    Dim strRemarks As String = mstrRemarks

                    'Change ValueObject
                    sLicenseLinkHS.InhouseShortCode = mstrInhouseShortCode
                    sLicenseLinkHS.License = mstrLicense
                    sLicenseLinkHS.Remarks = mstrRemarks


                    objILicenseLinkHS = New TradEConnectDC.LicenseLinkHSDC
                    objILicenseLinkHS.Save(sLicenseLinkHS, mstrInhouseShortCode, mstrLicense, mstrRemarks)
                    objILicenseLinkHS = Nothing

                    'Call the changed events
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                    ' The dirty flag is cleared only after the data class returns, so a write that
                    ' throws leaves the object dirty.
                    mblnDirty = False
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End If

    End Sub
#End Region

#Region "Update"
    ''' [Description] This function is used to update the LicenseLinkHS object information to the database.
    Public Sub Update()
        Dim objILicenseLinkHS As Interfaces.ILicenseLinkHS

        If mobjRules.Count = 0 Then
            Try

                If mblnDirty Then
                    
                   
                    Dim strInhouseShortCode As String = mstrInhouseShortCode
                    Dim strLicense As String = mstrLicense
                    Dim strRemarks As String = mstrRemarks

                    'Change ValueObject
                    sLicenseLinkHS.License = mstrLicense
                    sLicenseLinkHS.Remarks = mstrRemarks


                    objILicenseLinkHS = New TradEConnectDC.LicenseLinkHSDC
                    objILicenseLinkHS.Update(sLicenseLinkHS, mstrInhouseShortCode, strLicense, strRemarks)
                    objILicenseLinkHS = Nothing
                    'Call the changed events
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                    mblnDirty = False

                

                End If
            Catch ex As Exception
                Throw ex
            End Try
        End If

    End Sub
#End Region


End Class
