' Wraps one recipient mailbox record, keyed by module name, as a validating business object, and
' supplies three collections that load all such records. RecipientMailbox reads and writes through
' TradEConnectDC.RecipientMailboxDC and keeps the last loaded or saved values in a structure.
' LoadObject copies that structure into the fields, which lets Rollback restore them. Save and
' Update act only when no rule is broken and the object is dirty, then raise a change event. The
' manager, the BindingList and the List each read the first table from LoadProxy, turn every row
' into a RecipientMailbox with trimmed text and a fallback date for a null Time_Stamp, and look
' items up by module name.
Option Strict Off
Option Explicit On

Imports System.Collections.ObjectModel
Imports System
Imports System.ComponentModel

#Region " List: RecipientMailbox Controller Class "
Public Class RecipientMailbox
    Inherits BusinessBase

    ''' <summary>
    ''' Snapshot shared by LoadRecord, LoadObject, Save and Update: LoadRecord fills it, LoadObject
    ''' copies it into the fields, and Save and Update copy the fields back before calling the data
    ''' layer. Until one of them runs, it holds its default values.
    ''' </summary>
    Private msRecipientMailbox As TradEConnectShared.Structures.structRecipientMailbox

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

#Region " Fields "

    Private mstrModuleName As String = ""
    Private mstrPrimaryRecipientMailbox As String = ""
    Private mstrSecondaryRecipientMailbox As String = ""
    Private mdteTimeStamp As DateTime = Nothing

#End Region

    ''' <summary>
    ''' Registers ModuleName as a broken rule, so a blank object has a nonzero rule count, and Save
    ''' and Update do nothing until that rule is removed.
    ''' </summary>
    Public Sub New()
        mobjRules = New BrokenRules
        mobjRules.BrokenRule("ModuleName", True)
    End Sub

    ''' <summary>
    ''' Sets the field directly, with no validation and no broken rule, so this object starts with
    ''' an empty rule set.
    ''' </summary>
    Public Sub New(ByVal strModuleName As String)
        mobjRules = New BrokenRules
        mstrModuleName = strModuleName
    End Sub

    Public Overrides Function ToString() As String
        Return mstrModuleName
    End Function

    ''' <summary>
    ''' Returns every mailbox row as a DataSet, exactly as LoadRecords does.
    ''' </summary>
    Public Function LoadProxy() As DataSet
        Dim obj As TradEConnectShared.Interfaces.IRecipientMailbox
        Dim ds As DataSet

        Try
            obj = New TradEConnectDC.RecipientMailboxDC
            ds = obj.LoadProxy

            obj = Nothing

            Return ds
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Fetches by the current module name, so set ModuleName or use the string constructor first;
    ''' LoadObject then writes the fields directly, bypassing the setters and their Validate calls.
    ''' </summary>
    Public Sub LoadRecord()
        Dim obj As TradEConnectShared.Interfaces.IRecipientMailbox

        Try
            obj = New TradEConnectDC.RecipientMailboxDC
            msRecipientMailbox = obj.LoadRecord(mstrModuleName)
            LoadObject()
            obj = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#Region " Properties "
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Module Name"), _
       Business.Rules.Base.Attributes.NotNullAttribute(), _
       Business.Rules.Base.Attributes.MaxLengthAttribute(25), _
        Business.Rules.Base.Attributes.NotEmptyAttribute()> Public Property ModuleName() As String
        Get
            Return mstrModuleName
        End Get
        Set(ByVal Value As String)
            ' Always assigns, even when the value is unchanged, and validates only when Loading is
            ' False.
            mstrModuleName = Value
            If Not Loading Then
                Validate("ModuleName")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Primary Recipient Mailbox"), _
        Business.Rules.Base.Attributes.MaxLengthAttribute(20)> Public Property PrimaryRecipientMailbox() As String
        Get
            Return mstrPrimaryRecipientMailbox
        End Get
        Set(ByVal Value As String)
            mstrPrimaryRecipientMailbox = Value
            If Not Loading Then
                Validate("PrimaryRecipientMailbox")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Secondary Recipient Mailbox"), _
       Business.Rules.Base.Attributes.MaxLengthAttribute(20)> Public Property SecondaryRecipientMailbox() As String
        Get
            Return mstrSecondaryRecipientMailbox
        End Get
        Set(ByVal Value As String)

            ' Compares the trimmed current value with the untrimmed new one. With "BOX " stored,
            ' setting "BOX" counts as no change and "BOX " is kept; with "BOX" stored, setting
            ' "BOX " is assigned and validated.
            If Not mstrSecondaryRecipientMailbox.Trim = Value Then
                mstrSecondaryRecipientMailbox = Value
                If Not Loading Then
                    Validate("SecondaryRecipientMailbox")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Time Stamp")> Public Property TimeStamp() As DateTime
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As DateTime)
            ' Assigning the same value does nothing, not even validation.
            If Not mdteTimeStamp = Value Then
                mdteTimeStamp = Value
                If Not Loading Then
                    Validate("TimeStamp")
                End If
            End If
        End Set
    End Property
#End Region

#Region " RecipientMailbox Methods "
    ''' <summary>
    ''' Fields are copied straight from the structure, so no setter logic, trimming or validation
    ''' runs.
    ''' </summary>
    Private Sub LoadObject()
        With Me
            mstrModuleName = msRecipientMailbox.ModuleName
            mstrPrimaryRecipientMailbox = msRecipientMailbox.PrimaryRecipientMailbox
            mstrSecondaryRecipientMailbox = msRecipientMailbox.SecondaryRecipientMailbox
            mdteTimeStamp = msRecipientMailbox.TimeStamp
        End With
    End Sub

    ''' <summary>
    ''' Restores the values last loaded by LoadRecord or copied in by Save or Update. Update never
    ''' writes ModuleName into the structure, so a Rollback after Update brings back the module name
    ''' from the last LoadRecord or Save.
    ''' </summary>
    Public Sub Rollback()
        LoadObject()
    End Sub

    Public Sub Delete()
        Dim obj As TradEConnectShared.Interfaces.IRecipientMailbox
        Try
            obj = New TradEConnectDC.RecipientMailboxDC
            ' Deletes by the current in-memory module name, not by the one held in the snapshot.
            obj.Delete(mstrModuleName)
            obj = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Save()
        ' Both guards fail silently: with a broken rule or a clean object, Save returns without
        ' error and without touching the data layer.
        If mobjRules.Count = 0 Then
            Try
                ' only save if user made change
                If mblnDirty Then
                    Dim strModuleName As String
                    Dim obj As TradEConnectShared.Interfaces.IRecipientMailbox
                    strModuleName = mstrModuleName
                    With Me
                        ' The snapshot is overwritten before obj.Save runs. If the data call then
                        ' throws, mblnDirty stays True, but Rollback no longer returns to the
                        ' earlier values.
                        msRecipientMailbox.ModuleName = mstrModuleName
                        msRecipientMailbox.PrimaryRecipientMailbox = mstrPrimaryRecipientMailbox
                        msRecipientMailbox.SecondaryRecipientMailbox = mstrSecondaryRecipientMailbox
                        msRecipientMailbox.TimeStamp = mdteTimeStamp
                        obj = New TradEConnectDC.RecipientMailboxDC
                        obj.Save(msRecipientMailbox)
                        obj = Nothing
                        ' notify UI of changes and also mark object as old
                        CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                        mblnDirty = False
                    End With
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End If
    End Sub

    ' update
    Public Sub Update()
        ' Same silent guards as Save: a broken rule or a clean object means no data call and no
        ' event.
        If mobjRules.Count = 0 Then
            Try
                ' only save if user made change
                If mblnDirty Then
                    Dim strModuleNamePrev As String
                    Dim obj As TradEConnectShared.Interfaces.IRecipientMailbox
                    strModuleNamePrev = mstrModuleName

                    With Me
                        ' ModuleName is not copied into the snapshot; the current name travels as
                        ' the separate second argument to Update, while the snapshot keeps the old
                        ' name.
                        msRecipientMailbox.PrimaryRecipientMailbox = mstrPrimaryRecipientMailbox
                        msRecipientMailbox.SecondaryRecipientMailbox = mstrSecondaryRecipientMailbox
                        msRecipientMailbox.TimeStamp = mdteTimeStamp
                        obj = New TradEConnectDC.RecipientMailboxDC
                        obj.Update(msRecipientMailbox, mstrModuleName)
                        obj = Nothing
                        ' notify UI of changes and also mark object as old
                        CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                        mblnDirty = False
                    End With
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End If
    End Sub

    ' load all recipient mailboxes as a data set
    Public Function LoadRecords() As DataSet
        Dim obj As TradEConnectShared.Interfaces.IRecipientMailbox
        Dim ds As DataSet

        Try
            obj = New TradEConnectDC.RecipientMailboxDC
            ds = obj.LoadProxy

            obj = Nothing

            Return ds
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends the whole caller-built DataSet to the data layer with an empty module name. Unlike
    ''' Save and Update, it checks neither broken rules nor mblnDirty first; afterwards it raises
    ''' Updated and clears this object's dirty flag.
    ''' </summary>
    Public Sub UpdateRecipientMailboxes(ByVal dsRecipientMailbox As DataSet)

        Dim blnReturnStatus As Boolean
        Dim strModuleName As String = ""
        Dim obj As TradEConnectShared.Interfaces.IRecipientMailbox

        Try
            obj = New TradEConnectDC.RecipientMailboxDC
            blnReturnStatus = obj.UpdateDataset(dsRecipientMailbox, strModuleName)
            obj = Nothing

            ' notify UI of changes and also mark object as old
            CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
            mblnDirty = False
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

End Class

''' <summary>
''' Shared manager built the same way as ProhibitionOrderTypeMgr: the first GetInstance loads all
''' rows, and later calls return that same object.
''' </summary>
Public Class RecipientMailboxMgr
    Inherits DictionaryBase

#Region " Manager Methods "
    Private Shared mobjRecipientMailboxMgr As RecipientMailboxMgr

    Public Shared Function GetInstance() As RecipientMailboxMgr
        If mobjRecipientMailboxMgr Is Nothing Then
            mobjRecipientMailboxMgr = New RecipientMailboxMgr()
        End If
        Return mobjRecipientMailboxMgr
    End Function

    Protected Sub New()
        MyBase.New()
        Load()
    End Sub

    Public Sub Add(ByVal obj As RecipientMailbox)
        ' Keyed by the trimmed ModuleName, so a name that is duplicated after trimming makes Add
        ' throw mid-load; lookups through Item are case-sensitive and return Nothing for an absent
        ' key.
        Dictionary.Add(obj.ModuleName, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As RecipientMailbox
        Return CType(Dictionary.Item(Key), RecipientMailbox)
    End Function

    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub
#End Region

    Private Sub Load()
        Dim dr As DataRow
        Dim ds As DataSet
        Dim obj As TradEConnectShared.Interfaces.IRecipientMailbox = New TradEConnectDC.RecipientMailboxDC()
        ' Retrieve data set from business class. 
        ds = obj.LoadProxy

        obj = Nothing

        ' Iterate through list 
        For Each dr In ds.Tables(0).Rows
            ' Append to collection.
            Dim bo As New RecipientMailbox(Convert.ToString(dr.Item("Module_Name")))
            With bo
                ' Loading is True here, so the setters skip Validate; each object comes from the
                ' string constructor and so carries no ModuleName broken rule.
                .Loading = True
                .ModuleName = Convert.ToString(dr.Item("Module_Name")).Trim
                .PrimaryRecipientMailbox = Convert.ToString(dr.Item("Primary_Recipient_Mailbox")).Trim
                .SecondaryRecipientMailbox = Convert.ToString(dr.Item("Secondary_Recipient_Mailbox")).Trim
                ' A null Time_Stamp becomes CalnoRix.Utilities.CalnoRixConstant.MinDate, because
                ' Convert.ToDateTime throws on DBNull.
                If IsDBNull(dr.Item("Time_Stamp")) Then
                    .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .TimeStamp = Convert.ToDateTime(dr.Item("Time_Stamp"))
                End If

                .Loading = False
            End With
            Me.Add(bo)
        Next

        ds = Nothing
    End Sub

    Public Sub Refresh()
        ' Clears the shared instance in place; if Load fails, only the rows added before the error
        ' remain.
        Dictionary.Clear()
        Load()
    End Sub

End Class

Public Class RecipientMailboxList
    Inherits BindingList(Of RecipientMailbox)

    ''' <summary>
    ''' Returning True lets IBindingList.Find reach FindCore.
    ''' </summary>
    Protected Overloads Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        MyBase.new()

        If blnLoad Then
            Load()
        End If
    End Sub

    Private Sub Load()
        Dim dr As DataRow
        Dim ds As DataSet
        Dim obj As TradEConnectShared.Interfaces.IRecipientMailbox = New TradEConnectDC.RecipientMailboxDC()
        ' Retrieve data set from business class. 
        ds = obj.LoadProxy

        obj = Nothing

        ' Iterate through list 
        For Each dr In ds.Tables(0).Rows
            ' Append to collection.
            Dim bo As New RecipientMailbox(Convert.ToString(dr.Item("Module_Name")))
            With bo
                ' Loading is not set here, so each setter runs Validate as the row is copied in,
                ' unless Loading is already True.
                .ModuleName = Convert.ToString(dr.Item("Module_Name")).Trim
                .PrimaryRecipientMailbox = Convert.ToString(dr.Item("Primary_Recipient_Mailbox")).Trim
                .SecondaryRecipientMailbox = Convert.ToString(dr.Item("Secondary_Recipient_Mailbox")).Trim
                If IsDBNull(dr.Item("Time_Stamp")) Then
                    .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .TimeStamp = Convert.ToDateTime(dr.Item("Time_Stamp"))
                End If
            End With
            Me.Add(bo)
        Next

        ds = Nothing
    End Sub 'Load

    Public Sub Refresh()
        Me.Clear()
        Load()
    End Sub 'Refresh

    ''' <summary>
    ''' Ignores prop and compares the lowercased ModuleName with the lowercased key, returning the
    ''' first matching index or -1; stored names are trimmed but the key is not, so " mod" never
    ''' matches "MOD".
    ''' </summary>
    Protected Overloads Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim i As Integer
        While i < Me.Count
            If Me.Items(i).ModuleName.ToLower = CStr(key).ToLower Then
                Return i
            End If
            i += 1
        End While
        Return -1
    End Function

    Public Function GetItem(ByVal key As Object) As RecipientMailbox
        ' Built with the parameterless constructor, so the returned copy starts with the
        ' ModuleName broken rule registered. Its values are copied through the setters, which run
        ' Validate; when nothing matches, the caller gets that blank object, never Nothing.
        Dim obj As RecipientMailbox = New RecipientMailbox
        For Each RecipientMailbox As RecipientMailbox In Me
            If RecipientMailbox.ModuleName.ToLower = CStr(key).ToLower Then
                obj.ModuleName = RecipientMailbox.ModuleName.Trim()
                obj.PrimaryRecipientMailbox = RecipientMailbox.PrimaryRecipientMailbox.Trim()
                obj.SecondaryRecipientMailbox = RecipientMailbox.SecondaryRecipientMailbox.Trim()
                ' TimeStamp is copied as is, while the text fields are trimmed again.
                obj.TimeStamp = RecipientMailbox.TimeStamp
                Exit For
            End If
        Next
        Return obj
    End Function
End Class

Public Class RecipientMailboxes
    Inherits List(Of RecipientMailbox)

    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        MyBase.new()

        If blnLoad Then
            Load()
        End If
    End Sub

    Private Sub Load()
        Dim dr As DataRow
        Dim ds As DataSet
        Dim obj As TradEConnectShared.Interfaces.IRecipientMailbox
        Try
            ' Same row mapping as RecipientMailboxList.Load, including the MinDate fallback and no
            ' Loading flag, inside a Try that rethrows.
            obj = New TradEConnectDC.RecipientMailboxDC()
            ' Retrieve data set from business class. 
            ds = obj.LoadProxy

            obj = Nothing

            ' Iterate through list 
            For Each dr In ds.Tables(0).Rows
                ' Append to collection.
                Dim bo As New RecipientMailbox(Convert.ToString(dr.Item("Module_Name")))
                With bo
                    .ModuleName = Convert.ToString(dr.Item("Module_Name")).Trim
                    .PrimaryRecipientMailbox = Convert.ToString(dr.Item("Primary_Recipient_Mailbox")).Trim
                    .SecondaryRecipientMailbox = Convert.ToString(dr.Item("Secondary_Recipient_Mailbox")).Trim
                    If IsDBNull(dr.Item("Time_Stamp")) Then
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(dr.Item("Time_Stamp"))
                    End If
                End With
                Me.Add(bo)
            Next

            ds = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub 'Load

    Public Sub Refresh()
        Me.Clear()
        Load()
    End Sub 'Refresh


    ''' <summary>
    ''' As in ProhibitionOrderTypes, List(Of T) has nothing to override, so this and FindCore are
    ''' plain protected members that only subclasses can reach.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim i As Integer
        Try
            While i < Me.Count
                If Me.Item(i).ModuleName.ToLower = CStr(key).ToLower Then
                    Return i
                End If
                i += 1
            End While
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same copy-out lookup as RecipientMailboxList.GetItem: a case-insensitive match, and a blank
    ''' RecipientMailbox when nothing matches.
    ''' </summary>
    Public Overloads Function GetItem(ByVal key As Object) As RecipientMailbox
        Dim obj As RecipientMailbox = New RecipientMailbox
        Try
            For Each item As RecipientMailbox In Me
                If item.ModuleName.ToLower = CStr(key).ToLower Then
                    obj.ModuleName = item.ModuleName.Trim()
                    obj.PrimaryRecipientMailbox = item.PrimaryRecipientMailbox.Trim()
                    obj.SecondaryRecipientMailbox = item.SecondaryRecipientMailbox.Trim()
                    obj.TimeStamp = item.TimeStamp
                    Exit For
                End If
            Next
            Return obj
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
#End Region
