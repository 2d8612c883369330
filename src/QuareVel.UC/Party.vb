' Wraps one party record of a job as an editable business object, and a keyed collection of such
' objects loaded in bulk. Party keeps each column in its own field and validates a changed value
' through the base class unless Loading is set. It moves data to and from a structParty snapshot
' that it hands to PartyDC to load, insert, update and delete. Save and Update persist only when
' mobjRules.Count is zero and mblnDirty is set, then raise a change event and clear the dirty
' flag. PartyMgr reads every row for a job, CR number and user from PartyDC.LoadRecords and builds
' one Party per row, keyed by the four key columns joined together.
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports QuareVel.DC
Imports QuareVel.Shared
Imports QuareVel.Shared.Structures
Imports CalnoRix.Utilities

''' <summary>
''' Four fields, JobNumber, CRNumber, UserID and Type, form the record key: LoadRecord, Delete and
''' Update pass them to PartyDC to find the row. The other fields are data columns, each with a
''' MaxLength attribute giving its limit.
''' </summary>
Public Class Party
  Inherits TradEConnectUC.BusinessBase


  ''' <summary>
  ''' Snapshot of the record as last loaded by LoadRecord or sent by Save or Update; Rollback copies
  ''' it back into the fields. Objects built by PartyMgr never fill it, so for them it holds only
  ''' the structure's default values.
  ''' </summary>
  Private msParty As structParty

  'local variable(s) to hold property value(s)
  Private mstrJobNumber As String = ""
  Private mstrCRNumber As String = ""
  Private mstrUserID As String = ""
  Private mstrType As String = ""
  Private mstrShortCode As String = ""
  Private mstrICNumber As String = ""
  Private mstrName1 As String = ""
  Private mstrName2 As String = ""
  Private mstrName3 As String = ""
  Private mstrTelephoneNumber As String = ""
  Private mstrPartyCRNumber As String = ""
  Private mstrPartyName1 As String = ""
  Private mstrPartyName2 As String = ""
  Private mstrPartyName3 As String = ""
  Private mstrPartyAddress1 As String = ""
  Private mstrPartyAddress2 As String = ""
  Private mstrPartyAddress3 As String = ""
  Private mstrCityName As String = ""
  Private mstrCountrySubentityCode As String = ""
  Private mstrCountrySubentity As String = ""
  Private mstrPostalZone As String = ""
  Private mstrCountryCode As String = ""
  Private mbolCompleteIndicator As Boolean = False
  Private mstrTaskID As String = ""
  Private mdteTimeStamp As Date = Date.MinValue

  ''' <summary>
  ''' Unlike most setters below, the three required key setters store and validate the value even
  ''' when it has not changed.
  ''' </summary>
  <MaxLength(12), NotNull(), DisplayName("Job Number"), NotEmpty()> _
  Public Property JobNumber() As String
    Get
      JobNumber = mstrJobNumber
    End Get
    Set(ByVal Value As String)
      mstrJobNumber = Value
      If Not Loading Then
        Validate("JobNumber")
      End If
    End Set
  End Property

  <DisplayName("CR Number"), NotNull(), MaxLength(20), NotEmpty()> _
  Public Property CRNumber() As String
    Get
      CRNumber = mstrCRNumber
    End Get
    Set(ByVal Value As String)
      mstrCRNumber = Value
      If Not Loading Then
        Validate("CRNumber")
      End If
    End Set
  End Property

  <DisplayName("User ID"), NotNull(), MaxLength(18), NotEmpty()> _
  Public Property UserID() As String
    Get
      UserID = mstrUserID
    End Get
    Set(ByVal Value As String)
      mstrUserID = Value
      If Not Loading Then
        Validate("UserID")
      End If
    End Set
  End Property

  ''' <summary>
  ''' From here on, setters store and validate only when the new value differs from the current one,
  ''' so assigning the same text again does not call Validate. Type is the fourth key part, used by
  ''' LoadRecord, Delete and Update even though it carries no NotEmpty attribute.
  ''' </summary>
  <MaxLength(2), DisplayName("Type")> _
  Public Property Type() As String
    Get
      Type = mstrType
    End Get
    Set(ByVal Value As String)
      If mstrType <> Value Then
        mstrType = Value
        If Not Loading Then
          Validate("Type")
        End If
      End If
    End Set
  End Property

  <MaxLength(20), DisplayName("ShortCode")> _
  Public Property ShortCode() As String
    Get
      ShortCode = mstrShortCode
    End Get
    Set(ByVal Value As String)
      If mstrShortCode <> Value Then
        mstrShortCode = Value
        If Not Loading Then
          Validate("ShortCode")
        End If
      End If
    End Set
  End Property

  <DisplayName("IC Number"), MaxLength(17)> _
  Public Property ICNumber() As String
    Get
      ICNumber = mstrICNumber
    End Get
    Set(ByVal Value As String)
      If mstrICNumber <> Value Then
        mstrICNumber = Value
        If Not Loading Then
          Validate("ICNumber")
        End If
      End If
    End Set
  End Property

  <MaxLength(100), DisplayName("Name 1")> _
  Public Property Name1() As String
    Get
      Name1 = mstrName1
    End Get
    Set(ByVal Value As String)
      If mstrName1 <> Value Then
        mstrName1 = Value
        If Not Loading Then
          Validate("Name1")
        End If
      End If
    End Set
  End Property

  <DisplayName("Name 2"), MaxLength(35)> _
  Public Property Name2() As String
    Get
      Name2 = mstrName2
    End Get
    Set(ByVal Value As String)
      If mstrName2 <> Value Then
        mstrName2 = Value
        If Not Loading Then
          Validate("Name2")
        End If
      End If
    End Set
  End Property

  <DisplayName("Name 3"), MaxLength(35)> _
  Public Property Name3() As String
    Get
      Name3 = mstrName3
    End Get
    Set(ByVal Value As String)
      If mstrName3 <> Value Then
        mstrName3 = Value
        If Not Loading Then
          Validate("Name3")
        End If
      End If
    End Set
  End Property

  <DisplayName("Telephone Number"), MaxLength(25)> _
  Public Property TelephoneNumber() As String
    Get
      TelephoneNumber = mstrTelephoneNumber
    End Get
    Set(ByVal Value As String)
      If mstrTelephoneNumber <> Value Then
        mstrTelephoneNumber = Value
        If Not Loading Then
          Validate("TelephoneNumber")
        End If
      End If
    End Set
  End Property

  <MaxLength(20), DisplayName("Party CR Number")> _
  Public Property PartyCRNumber() As String
    Get
      PartyCRNumber = mstrPartyCRNumber
    End Get
    Set(ByVal Value As String)
      If mstrPartyCRNumber <> Value Then
        mstrPartyCRNumber = Value
        If Not Loading Then
          Validate("PartyCRNumber")
        End If
      End If
    End Set
  End Property

  <DisplayName("Party Name 1"), MaxLength(50)> _
  Public Property PartyName1() As String
    Get
      PartyName1 = mstrPartyName1
    End Get
    Set(ByVal Value As String)
      If mstrPartyName1 <> Value Then
        mstrPartyName1 = Value
        If Not Loading Then
          Validate("PartyName1")
        End If
      End If
    End Set
  End Property

  <MaxLength(50), DisplayName("Party Name 2")> _
  Public Property PartyName2() As String
    Get
      PartyName2 = mstrPartyName2
    End Get
    Set(ByVal Value As String)
      If mstrPartyName2 <> Value Then
        mstrPartyName2 = Value
        If Not Loading Then
          Validate("PartyName2")
        End If
      End If
    End Set
  End Property

  <DisplayName("Party Name 3"), MaxLength(35)> _
  Public Property PartyName3() As String
    Get
      PartyName3 = mstrPartyName3
    End Get
    Set(ByVal Value As String)
      If mstrPartyName3 <> Value Then
        mstrPartyName3 = Value
        If Not Loading Then
          Validate("PartyName3")
        End If
      End If
    End Set
  End Property

  <MaxLength(35), DisplayName("Party Address 1")> _
  Public Property PartyAddress1() As String
    Get
      PartyAddress1 = mstrPartyAddress1
    End Get
    Set(ByVal Value As String)
      If mstrPartyAddress1 <> Value Then
        mstrPartyAddress1 = Value
        If Not Loading Then
          Validate("PartyAddress1")
        End If
      End If
    End Set
  End Property

  <MaxLength(35), DisplayName("Party Address 2")> _
  Public Property PartyAddress2() As String
    Get
      PartyAddress2 = mstrPartyAddress2
    End Get
    Set(ByVal Value As String)
      If mstrPartyAddress2 <> Value Then
        mstrPartyAddress2 = Value
        If Not Loading Then
          Validate("PartyAddress2")
        End If
      End If
    End Set
  End Property

  <MaxLength(35), DisplayName("Party Address 3")> _
  Public Property PartyAddress3() As String
    Get
      PartyAddress3 = mstrPartyAddress3
    End Get
    Set(ByVal Value As String)
      If mstrPartyAddress3 <> Value Then
        mstrPartyAddress3 = Value
        If Not Loading Then
          Validate("PartyAddress3")
        End If
      End If
    End Set
  End Property

  <MaxLength(35), DisplayName("City Name")> _
  Public Property CityName() As String
    Get
      CityName = mstrCityName
    End Get
    Set(ByVal Value As String)
      ' The old value is trimmed before the comparison but the new value is not: if the field
      ' holds "Paris " and "Paris" is assigned, the two compare equal and the stored text keeps
      ' its trailing space. The address fields that follow and TaskID use the same pattern.
      If Trim(mstrCityName) <> Value Then
        mstrCityName = Value
        If Not Loading Then
          Validate("CityName")
        End If
      End If
    End Set
  End Property

  <MaxLength(9), DisplayName("Country Subentity Code")> _
  Public Property CountrySubentityCode() As String
    Get
      CountrySubentityCode = mstrCountrySubentityCode
    End Get
    Set(ByVal Value As String)
      If Trim(mstrCountrySubentityCode) <> Value Then
        mstrCountrySubentityCode = Value
        If Not Loading Then
          Validate("CountrySubentityCode")
        End If
      End If
    End Set
  End Property

  <DisplayName("Country Subentity"), MaxLength(35)> _
  Public Property CountrySubentity() As String
    Get
      CountrySubentity = mstrCountrySubentity
    End Get
    Set(ByVal Value As String)
      If Trim(mstrCountrySubentity) <> Value Then
        mstrCountrySubentity = Value
        If Not Loading Then
          Validate("CountrySubentity")
        End If
      End If
    End Set
  End Property

  <MaxLength(9), DisplayName("Postal Zone")> _
  Public Property PostalZone() As String
    Get
      PostalZone = mstrPostalZone
    End Get
    Set(ByVal Value As String)
      If Trim(mstrPostalZone) <> Value Then
        mstrPostalZone = Value
        If Not Loading Then
          Validate("PostalZone")
        End If
      End If
    End Set
  End Property

  <DisplayName("Country Code"), MaxLength(3)> _
  Public Property CountryCode() As String
    Get
      CountryCode = mstrCountryCode
    End Get
    Set(ByVal Value As String)
      If Trim(mstrCountryCode) <> Value Then
        mstrCountryCode = Value
        If Not Loading Then
          Validate("CountryCode")
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' CompleteIndicator and TimeStamp are stored with no change check and no call to Validate.
  ''' </summary>
  <DisplayName("Complete Indicator")> _
  Public Property CompleteIndicator() As Boolean
    Get
      CompleteIndicator = mbolCompleteIndicator
    End Get
    Set(ByVal Value As Boolean)
      mbolCompleteIndicator = Value
    End Set
  End Property

  <MaxLength(10), DisplayName("Task ID")> _
  Public Property TaskID() As String
    Get
      TaskID = mstrTaskID
    End Get
    Set(ByVal Value As String)
      If Trim(mstrTaskID) <> Value Then
        mstrTaskID = Value
        If Not Loading Then
          Validate("TaskID")
        End If
      End If
    End Set
  End Property

  <DisplayName("Time Stamp")> _
  Public Property TimeStamp() As Date
    Get
      TimeStamp = mdteTimeStamp
    End Get
    Set(ByVal Value As Date)
      mdteTimeStamp = Value
    End Set
  End Property

  ''' <summary>
  ''' Collection key, set by PartyMgr to the four key columns joined and returned by ToString. Save
  ''' and Update do not persist it.
  ''' </summary>
  Private mstrKey As String = ""

  Property Key() As String
    Get
      Key = mstrKey
    End Get
    Set(ByVal Value As String)
      mstrKey = Value
    End Set
  End Property

  ''' <summary>
  ''' Starts a blank record with JobNumber flagged as a broken rule, so Save and Update, which need
  ''' mobjRules.Count to be zero, do nothing until that entry is cleared.
  ''' </summary>
  Public Sub New()
    mobjRules = New TradEConnectUC.BrokenRules
    mobjRules.BrokenRule("JobNumber", True)
  End Sub

  ''' <summary>
  ''' Used by PartyMgr.Load. No rule is flagged here, because the loader then fills every field
  ''' while Loading is set.
  ''' </summary>
  Public Sub New(ByVal strKey As String)
    mobjRules = New TradEConnectUC.BrokenRules
    mstrKey = strKey
  End Sub

  ''' <summary>
  ''' Sets the first three key parts directly, skipping Validate. Type stays empty, so assign it
  ''' before LoadRecord when the wanted row has a non-empty type.
  ''' </summary>
  Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
    mobjRules = New TradEConnectUC.BrokenRules
    mstrJobNumber = strJobNumber
    mstrCRNumber = strCRNumber
    mstrUserID = strUserID
  End Sub

  ''' <summary>
  ''' Returns the collection key rather than any name field.
  ''' </summary>
  Public Overrides Function ToString() As String
    ToString = mstrKey
  End Function

  ''' <summary>
  ''' Fetches the row that matches the four current key fields into msParty, then overwrites every
  ''' field from it through LoadObject, without calling Validate.
  ''' </summary>
  Public Sub LoadRecord()
    Try
      Dim sdbLoad As Interfaces.IParty = New PartyDC
      msParty = sdbLoad.Load(mstrJobNumber, mstrCRNumber, mstrUserID, mstrType)
      sdbLoad = Nothing
      Call LoadObject()
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  ''' <summary>
  ''' Writes the fields directly instead of through the properties, so no validation or change check
  ''' runs. LoadRecord and Rollback both rely on it.
  ''' </summary>
  Private Sub LoadObject()
    mstrJobNumber = msParty.JobNumber
    mstrCRNumber = msParty.CRNumber
    mstrUserID = msParty.UserID
    mstrType = msParty.Type
    mstrShortCode = msParty.ShortCode
    mstrICNumber = msParty.ICNumber
    mstrName1 = msParty.Name1
    mstrName2 = msParty.Name2
    mstrName3 = msParty.Name3
    mstrTelephoneNumber = msParty.TelephoneNumber
    mstrPartyCRNumber = msParty.PartyCRNumber
    mstrPartyName1 = msParty.PartyName1
    mstrPartyName2 = msParty.PartyName2
    mstrPartyName3 = msParty.PartyName3
    mstrPartyAddress1 = msParty.PartyAddress1
    mstrPartyAddress2 = msParty.PartyAddress2
    mstrPartyAddress3 = msParty.PartyAddress3
    mstrCityName = msParty.CityName
    mstrCountrySubentityCode = msParty.CountrySubentityCode
    mstrCountrySubentity = msParty.CountrySubentity
    mstrPostalZone = msParty.PostalZone
    mstrCountryCode = msParty.CountryCode
    mbolCompleteIndicator = msParty.CompleteIndicator
    mstrTaskID = msParty.TaskID
    mdteTimeStamp = msParty.TimeStamp
  End Sub

  ''' <summary>
  ''' Discards edits by restoring the msParty snapshot. After LoadRecord or Save it holds every
  ''' column. After Update only the non-key columns were refreshed, so the key fields go back to
  ''' their values from the last load or save.
  ''' </summary>
  Public Sub Rollback()
    Call LoadObject()
  End Sub

  ''' <summary>
  ''' Deletes the row named by the current key fields. The object's own fields, its dirty flag and
  ''' any PartyMgr entry stay as they are, and no change event is raised.
  ''' </summary>
  Public Sub Delete()
    Try
      Dim sdbDelete As Interfaces.IParty = New PartyDC
      sdbDelete.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mstrType)
      sdbDelete = Nothing
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  ''' <summary>
  ''' Inserts the record. With any broken rule or no pending change, it returns without error and
  ''' never calls PartyDC. Every field, key parts included, is copied into msParty first, so a later
  ''' Rollback restores these saved values.
  ''' </summary>
  Public Sub Save()
    Try
      If mobjRules.Count = 0 Then
        If mblnDirty Then
          msParty.JobNumber = mstrJobNumber
          msParty.CRNumber = mstrCRNumber
          msParty.UserID = mstrUserID
          msParty.Type = mstrType
          msParty.ShortCode = mstrShortCode
          msParty.ICNumber = mstrICNumber
          msParty.Name1 = mstrName1
          msParty.Name2 = mstrName2
          msParty.Name3 = mstrName3
          msParty.TelephoneNumber = mstrTelephoneNumber
          msParty.PartyCRNumber = mstrPartyCRNumber
          msParty.PartyName1 = mstrPartyName1
          msParty.PartyName2 = mstrPartyName2
          msParty.PartyName3 = mstrPartyName3
          msParty.PartyAddress1 = mstrPartyAddress1
          msParty.PartyAddress2 = mstrPartyAddress2
          msParty.PartyAddress3 = mstrPartyAddress3
          msParty.CityName = mstrCityName
          msParty.CountrySubentityCode = mstrCountrySubentityCode
          msParty.CountrySubentity = mstrCountrySubentity
          msParty.PostalZone = mstrPostalZone
          msParty.CountryCode = mstrCountryCode
          msParty.CompleteIndicator = mbolCompleteIndicator
          msParty.TaskID = mstrTaskID
          msParty.TimeStamp = mdteTimeStamp
          Dim sdbSave As Interfaces.IParty = New PartyDC
          sdbSave.Save(msParty)
          sdbSave = Nothing
          ' Listeners get an Added change only after PartyDC.Save returns. If the save throws, the
          ' exception skips this line, so the dirty flag stays set and no event is raised.
          Call CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Added))
          mblnDirty = False
        End If
      End If
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  ''' <summary>
  ''' Writes the data columns to the existing row, under the same broken-rule and dirty-flag guards
  ''' as Save.
  ''' </summary>
  Public Sub Update()
    Try
      If mobjRules.Count = 0 Then
        If mblnDirty Then
          Dim sdbUpdate As Interfaces.IParty
          ' The key parts are not copied into msParty here. The current key fields go to
          ' PartyDC.Update as separate arguments instead.
          msParty.ShortCode = mstrShortCode
          msParty.ICNumber = mstrICNumber
          msParty.Name1 = mstrName1
          msParty.Name2 = mstrName2
          msParty.Name3 = mstrName3
          msParty.TelephoneNumber = mstrTelephoneNumber
          msParty.PartyCRNumber = mstrPartyCRNumber
          msParty.PartyName1 = mstrPartyName1
          msParty.PartyName2 = mstrPartyName2
          msParty.PartyName3 = mstrPartyName3
          msParty.PartyAddress1 = mstrPartyAddress1
          msParty.PartyAddress2 = mstrPartyAddress2
          msParty.PartyAddress3 = mstrPartyAddress3
          msParty.CityName = mstrCityName
          msParty.CountrySubentityCode = mstrCountrySubentityCode
          msParty.CountrySubentity = mstrCountrySubentity
          msParty.PostalZone = mstrPostalZone
          msParty.CountryCode = mstrCountryCode
          msParty.CompleteIndicator = mbolCompleteIndicator
          msParty.TaskID = mstrTaskID
          msParty.TimeStamp = mdteTimeStamp
          sdbUpdate = New PartyDC
          sdbUpdate.Update(msParty, mstrJobNumber, mstrCRNumber, mstrUserID, mstrType)
          sdbUpdate = Nothing
          ' Raised as Updated rather than Added, which is what separates this path from Save for
          ' listeners.
          Call CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Updated))
          mblnDirty = False
        End If
      End If
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  Public Event Errs(ByVal obj As Errors.BusinessErrors)
End Class

''' <summary>
''' Collection of Party objects keyed by Party.Key, built from every row that PartyDC.LoadRecords
''' returns for one job, CR number and user.
''' </summary>
Public Class PartyMgr
  Inherits DictionaryBase

  Private Shared mobjPartyMgr As PartyMgr

  ''' <summary>
  ''' Passing blnLoad as False gives an empty collection that the caller fills with Add, or later
  ''' with Refresh.
  ''' </summary>
  Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
    MyBase.New()
    If blnLoad Then
      Call Load(strJobNumber, strCRNumber, strUserID)
    End If
  End Sub

  ''' <summary>
  ''' The key comes from obj.Key. The underlying Hashtable throws ArgumentException when that key is
  ''' already present.
  ''' </summary>
  Public Sub Add(ByVal obj As Party)
    Dictionary.Add(obj.Key, obj)
  End Sub

  ''' <summary>
  ''' A missing key yields Nothing rather than an exception, because the underlying Hashtable
  ''' returns null for absent keys.
  ''' </summary>
  Public Function Item(ByVal Key As Object) As Party
    Item = CType(Dictionary.Item(Key), Party)
  End Function

  ''' <summary>
  ''' Removing a key that is not present does nothing.
  ''' </summary>
  Public Sub Remove(ByVal Key As Object)
    Dictionary.Remove(Key)
  End Sub

  ''' <summary>
  ''' Fills the collection from the first table of the returned DataSet; an empty table leaves the
  ''' collection empty. Convert.ToString turns DBNull text columns into empty strings, and each
  ''' value is trimmed before it is assigned.
  ''' </summary>
  Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
    Try
      Dim sdbLoad As Interfaces.IParty = New PartyDC
      Dim sds As DataSet
      sds = sdbLoad.LoadRecords(strJobNumber, strCRNumber, strUserID)
      sdbLoad = Nothing
      Dim drow As DataRow
      Dim obj As Party
      For Each drow In sds.Tables(0).Rows
        ' The key passed here leaves Type untrimmed, but the Key assignment below replaces it with
        ' the fully trimmed form.
        obj = New Party(Convert.ToString(drow.Item("Job_Number")).Trim & Convert.ToString(drow.Item("CR_Number")).Trim & Convert.ToString(drow.Item("User_ID")).Trim & Convert.ToString(drow.Item("Type")))
        With obj
          ' Loading makes each setter skip Validate while the row is copied in, so loaded values
          ' are not checked against the attribute rules.
          .Loading = True
          ' The parts are joined with no separator: job "J1", CR "CR9", user "U7" and type "01"
          ' give the key "J1CR9U701". If two rows produce the same joined text, Add below throws
          ' and the load stops.
          .Key = Convert.ToString(drow.Item("Job_Number")).Trim & Convert.ToString(drow.Item("CR_Number")).Trim & Convert.ToString(drow.Item("User_ID")).Trim & Convert.ToString(drow.Item("Type")).Trim
          .JobNumber = Convert.ToString(drow.Item("Job_Number")).Trim
          .CRNumber = Convert.ToString(drow.Item("CR_Number")).Trim
          .UserID = Convert.ToString(drow.Item("User_ID")).Trim
          .Type = Convert.ToString(drow.Item("Type")).Trim
          .ShortCode = Convert.ToString(drow.Item("Short_Code")).Trim
          .ICNumber = Convert.ToString(drow.Item("IC_Number")).Trim
          .Name1 = Convert.ToString(drow.Item("Name_1")).Trim
          .Name2 = Convert.ToString(drow.Item("Name_2")).Trim
          .Name3 = Convert.ToString(drow.Item("Name_3")).Trim
          .TelephoneNumber = Convert.ToString(drow.Item("Telephone_Number")).Trim
          .PartyCRNumber = Convert.ToString(drow.Item("Party_CR_Number")).Trim
          .PartyName1 = Convert.ToString(drow.Item("Party_Name_1")).Trim
          .PartyName2 = Convert.ToString(drow.Item("Party_Name_2")).Trim
          .PartyName3 = Convert.ToString(drow.Item("Party_Name_3")).Trim
          .PartyAddress1 = Convert.ToString(drow.Item("Party_Address_1")).Trim
          .PartyAddress2 = Convert.ToString(drow.Item("Party_Address_2")).Trim
          .PartyAddress3 = Convert.ToString(drow.Item("Party_Address_3")).Trim
          .CityName = Convert.ToString(drow.Item("City_Name")).Trim
          .CountrySubentityCode = Convert.ToString(drow.Item("Country_Subentity_Code")).Trim
          .CountrySubentity = Convert.ToString(drow.Item("Country_Subentity")).Trim
          .PostalZone = Convert.ToString(drow.Item("Postal_Zone")).Trim
          .CountryCode = Convert.ToString(drow.Item("Country_Code")).Trim
          ' Convert.ToBoolean cannot take DBNull, so a null indicator is read as False.
          If IsDBNull(drow.Item("Complete_Indicator")) Then
            .CompleteIndicator = False
          Else
            .CompleteIndicator = Convert.ToBoolean(drow.Item("Complete_Indicator"))
          End If
          .TaskID = Convert.ToString(drow.Item("Task_ID")).Trim
          ' A null stamp is replaced with CalnoRixConstant.MinDate(), because Convert.ToDateTime
          ' cannot take DBNull.
          If IsDBNull(drow.Item("Time_Stamp")) Then
            .TimeStamp = CalnoRixConstant.MinDate()
          Else
            .TimeStamp = Convert.ToDateTime(drow.Item("Time_Stamp"))
          End If
          ' Switched off before the object is handed out, so later edits by callers are validated
          ' again.
          .Loading = False
        End With
        Add(obj)
      Next
      sds = Nothing
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  ''' <summary>
  ''' Drops all current entries before loading, so the result holds only the rows for the new job,
  ''' CR number and user. If Load throws partway through, the collection keeps just the rows added
  ''' before the failure.
  ''' </summary>
  Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
    Dictionary.Clear()
    Call Load(strJobNumber, strCRNumber, strUserID)
  End Sub

End Class
