' Represents one textile category record, keyed by category code and country, whose fields are
' read and written through the TextileCategoryDC data component. The keyed constructor only stores
' the key. LoadRecord then fetches the structure for that key, and LoadObject copies it into the
' private fields without going through the property setters. Each setter stores the new value and,
' unless the base class reports Loading, passes the property name to Validate. Save and Update
' copy the fields into an outgoing structure and send it only when mobjRules.Count is zero and
' mblnDirty is set; they then raise a changed event and clear mblnDirty.
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports Business.Rules.Base.Errors

''' <summary>
''' When stepping in the debugger, members of this class are passed over instead of stopped inside.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public Class TextileCategory
    Inherits BusinessBase

#Region " Business Properties and Methods "

    Public Event Errs(ByVal obj As BusinessErrors)

    'Structure object for class returned from/passed to the Interface object
    Private msTextileCategory As structTextileCategory

    Private mstrCategoryCode As String = ""
    ''' <summary>
    ''' Starting these at "" instead of Nothing lets the Country and UOM setters call Trim before
    ''' any record is loaded.
    ''' </summary>
    Private mstrCountry As String = ""
    Private mstrUOM As String = ""
    Private mbolQuotaIndicator As Boolean = False
    Private mstrDesc1 As String = ""
    Private mstrDesc2 As String = ""
    Private mstrDesc3 As String = ""
    Private mstrDesc4 As String = ""
    Private mstrDesc5 As String = ""
    Private mstrDesc6 As String = ""
    Private mstrDesc7 As String = ""
    Private mstrDesc8 As String = ""
    Private mstrDesc9 As String = ""
    Private mstrDesc10 As String = ""
    Private mstrDesc11 As String = ""
    Private mstrDesc12 As String = ""
    Private mstrDesc13 As String = ""
    Private mdteTimeStamp As Datetime
    Private mstrKey As String
    ''' <summary>
    ''' The outgoing buffer, filled by Save and Update just before the data component call. It keeps
    ''' its values between calls, including a CategoryCode that Update does not set.
    ''' </summary>
    Private sTextileCategory As structTextileCategory

    <Business.Rules.Base.Attributes.NotEmptyAttribute(), Business.Rules.Base.Attributes.NotNullAttribute(), Business.Rules.Base.Attributes.MaxLengthAttribute(5), Business.Rules.Base.Attributes.DisplayNameAttribute("Category Code")> _
    Public Property CategoryCode() As String
    Get
        Return mstrCategoryCode
    End Get
    Set(ByVal Value As String)
        ' Unlike the other setters, this one has no changed-value check, so assigning the same
        ' code still runs Validate when not Loading.
        mstrCategoryCode = Value
        If Not Loading Then
        Validate("CategoryCode")
        End If
	End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(3), Business.Rules.Base.Attributes.DisplayNameAttribute("Country")> _
    Public Property Country() As String
    Get
        Return mstrCountry
    End Get
    Set(ByVal Value As String)
        ' The stored value is trimmed before comparing but the new value is not. With "SG "
        ' stored, setting "SG" counts as unchanged and the trailing space stays. Trim needs
        ' mstrCountry not to be Nothing. VB string comparison treats Nothing as "", so setting
        ' Nothing over "" is also skipped.
        If Not mstrCountry.Trim = Value Then
        mstrCountry = Value
        If Not Loading Then
        Validate("Country")
        End If
        End If
	End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(5), Business.Rules.Base.Attributes.DisplayNameAttribute("UOM")> _
    Public Property UOM() As String
    Get
        Return mstrUOM
    End Get
    Set(ByVal Value As String)
        ' This uses the same trimmed-old versus untrimmed-new comparison as Country: with "ABC  "
        ' stored, assigning "ABC" leaves the padded value in place and skips Validate.
        If Not mstrUOM.Trim = Value Then
        mstrUOM = Value
        If Not Loading Then
        Validate("UOM")
        End If
        End If
    End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Quota Indicator")> _
    Public Property QuotaIndicator() As Boolean
    Get
        Return mbolQuotaIndicator
    End Get
    Set(ByVal Value As Boolean)
        ' Validate runs only when the flag actually flips, so assigning the current value does
        ' nothing.
        If mbolQuotaIndicator <> Value Then
        mbolQuotaIndicator = Value
        If Not Loading Then
        Validate("QuotaIndicator")
        End If
        End If
    End Set
    End Property

    ''' <summary>
    ''' Desc1 to Desc13 each declare a 35-character limit and share one setter pattern: an exact
    ''' comparison, then Validate with the property name unless Loading.
    ''' </summary>
    <Business.Rules.Base.Attributes.MaxLengthAttribute(35), Business.Rules.Base.Attributes.DisplayNameAttribute("Desc1")> _
    Public Property Desc1() As String
    Get
        Return mstrDesc1
    End Get
    Set(ByVal Value As String)
        ' The comparison has no Trim, so replacing "x" with "x " counts as a change and is
        ' validated.
        If Not mstrDesc1 = Value Then
        mstrDesc1 = Value
        If Not Loading Then
        Validate("Desc1")
        End If
        End If
    End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(35), Business.Rules.Base.Attributes.DisplayNameAttribute("Desc2")> _
    Public Property Desc2() As String
    Get
        Return mstrDesc2
    End Get
    Set(ByVal Value As String)
        If Not mstrDesc2 = Value Then
        mstrDesc2 = Value
        If Not Loading Then
        Validate("Desc2")
        End If
        End If
    End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(35), Business.Rules.Base.Attributes.DisplayNameAttribute("Desc3")> _
    Public Property Desc3() As String
    Get
        Return mstrDesc3
    End Get
    Set(ByVal Value As String)
        If Not mstrDesc3 = Value Then
        mstrDesc3 = Value
        If Not Loading Then
        Validate("Desc3")
        End If
        End If
    End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(35), Business.Rules.Base.Attributes.DisplayNameAttribute("Desc4")> _
    Public Property Desc4() As String
    Get
        Return mstrDesc4
    End Get
    Set(ByVal Value As String)
        If Not mstrDesc4 = Value Then
        mstrDesc4 = Value
        If Not Loading Then
        Validate("Desc4")
        End If
        End If
    End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(35), Business.Rules.Base.Attributes.DisplayNameAttribute("Desc5")> _
    Public Property Desc5() As String
    Get
        Return mstrDesc5
    End Get
    Set(ByVal Value As String)
        If Not mstrDesc5 = Value Then
        mstrDesc5 = Value
        If Not Loading Then
        Validate("Desc5")
        End If
        End If
    End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(35), Business.Rules.Base.Attributes.DisplayNameAttribute("Desc6")> _
    Public Property Desc6() As String
    Get
        Return mstrDesc6
    End Get
    Set(ByVal Value As String)
        If Not mstrDesc6 = Value Then
        mstrDesc6 = Value
        If Not Loading Then
        Validate("Desc6")
        End If
        End If
    End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(35), Business.Rules.Base.Attributes.DisplayNameAttribute("Desc7")> _
    Public Property Desc7() As String
    Get
        Return mstrDesc7
    End Get
    Set(ByVal Value As String)
        If Not mstrDesc7 = Value Then
        mstrDesc7 = Value
        If Not Loading Then
        Validate("Desc7")
        End If
        End If
    End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(35), Business.Rules.Base.Attributes.DisplayNameAttribute("Desc8")> _
    Public Property Desc8() As String
    Get
        Return mstrDesc8
    End Get
    Set(ByVal Value As String)
        If Not mstrDesc8 = Value Then
        mstrDesc8 = Value
        If Not Loading Then
        Validate("Desc8")
        End If
        End If
    End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(35), Business.Rules.Base.Attributes.DisplayNameAttribute("Desc9")> _
    Public Property Desc9() As String
    Get
        Return mstrDesc9
    End Get
    Set(ByVal Value As String)
        If Not mstrDesc9 = Value Then
        mstrDesc9 = Value
        If Not Loading Then
        Validate("Desc9")
        End If
        End If
    End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(35), Business.Rules.Base.Attributes.DisplayNameAttribute("Desc10")> _
    Public Property Desc10() As String
    Get
        Return mstrDesc10
    End Get
    Set(ByVal Value As String)
        If Not mstrDesc10 = Value Then
        mstrDesc10 = Value
        If Not Loading Then
        Validate("Desc10")
        End If
        End If
    End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(35), Business.Rules.Base.Attributes.DisplayNameAttribute("Desc11")> _
    Public Property Desc11() As String
    Get
        Return mstrDesc11
    End Get
    Set(ByVal Value As String)
        If Not mstrDesc11 = Value Then
        mstrDesc11 = Value
        If Not Loading Then
        Validate("Desc11")
        End If
        End If
    End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(35), Business.Rules.Base.Attributes.DisplayNameAttribute("Desc12")> _
    Public Property Desc12() As String
    Get
        Return mstrDesc12
    End Get
    Set(ByVal Value As String)
        If Not mstrDesc12 = Value Then
        mstrDesc12 = Value
        If Not Loading Then
        Validate("Desc12")
        End If
        End If
    End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(35), Business.Rules.Base.Attributes.DisplayNameAttribute("Desc13")> _
    Public Property Desc13() As String
    Get
        Return mstrDesc13
    End Get
    Set(ByVal Value As String)
        If Not mstrDesc13 = Value Then
        mstrDesc13 = Value
        If Not Loading Then
        Validate("Desc13")
        End If
        End If
    End Set
    End Property

    ''' <summary>
    ''' Key is plain storage: no other member reads or writes mstrKey, and it is not kept in step
    ''' with the category code or country.
    ''' </summary>
    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)
            mstrKey = Value
        End Set
    End Property

    ''' <summary>
    ''' Registers CategoryCode with a new BrokenRules before any value is set; the keyed constructor
    ''' below does not make this call.
    ''' </summary>
    Public Sub New()
        'No Arg Constructor	
        mobjRules = New BrokenRules
        mobjRules.BrokenRule("CategoryCode", True)
    End Sub

    ''' <summary>
    ''' Stores the key straight into the fields, with no Validate and no load. LoadRecord must
    ''' follow to fill UOM, QuotaIndicator and the descriptions.
    ''' </summary>
    Public Sub New(ByVal strCategoryCode As String, ByVal strCountry As String)
        'Overloaded Constructor
        mobjRules = New BrokenRules
        'Assign parameters to private variables for lookup
        'When the object is complete these become the public property values
        mstrCategoryCode = strCategoryCode
        mstrCountry = strCountry 

    End Sub

    Public Overrides Function ToString() As String
        ' Concatenates with no separator, so code "ABCDE" and country "SG" give "ABCDESG". A
        ' Nothing field here throws NullReferenceException.
        Return mstrCategoryCode.ToString & mstrCountry.ToString
    End Function

    Public Sub LoadRecord()
        Dim objITextileCategory As ITextileCategory = New TradEConnectDC.TextileCategoryDC
        ' Whatever the key fields hold at this moment decides which record is fetched, and the
        ' returned structure replaces msTextileCategory.
        msTextileCategory = objITextileCategory.LoadRecord(mstrCategoryCode, mstrCountry)
        objITextileCategory = Nothing
        LoadObject()
    End Sub

    Private Sub LoadObject()
        ' Writing fields instead of properties skips the change checks and Validate, and the key
        ' fields are also overwritten with the loaded values. mblnDirty is not touched here.
        mstrCategoryCode = msTextileCategory.CategoryCode
        mstrCountry = msTextileCategory.Country
        mstrUOM = msTextileCategory.UOM
        mbolQuotaIndicator = msTextileCategory.QuotaIndicator
        mstrDesc1 = msTextileCategory.Desc1
        mstrDesc2 = msTextileCategory.Desc2
        mstrDesc3 = msTextileCategory.Desc3
        mstrDesc4 = msTextileCategory.Desc4
        mstrDesc5 = msTextileCategory.Desc5
        mstrDesc6 = msTextileCategory.Desc6
        mstrDesc7 = msTextileCategory.Desc7
        mstrDesc8 = msTextileCategory.Desc8
        mstrDesc9 = msTextileCategory.Desc9
        mstrDesc10 = msTextileCategory.Desc10
        mstrDesc11 = msTextileCategory.Desc11
        mstrDesc12 = msTextileCategory.Desc12
        mstrDesc13 = msTextileCategory.Desc13
    End Sub

    Public Sub Rollback()
        ' Restores every field from msTextileCategory and discards unsaved edits. mblnDirty and
        ' the rules are left as they are, so if the object was dirty, a following Save sends the
        ' restored values.
        LoadObject()
    End Sub

    Public Sub Delete()
        Dim objITextileCategory As ITextileCategory = New TradEConnectDC.TextileCategoryDC
        ' Deletes by the current in-memory key without checking mobjRules or mblnDirty, and raises
        ' no changed event.
        objITextileCategory.Delete(mstrCategoryCode, mstrCountry)
        objITextileCategory = Nothing
    End Sub

    Public Sub Save()
        ' With any broken rule recorded, Save returns silently: no exception, no write and no
        ' event.
        If mobjRules.Count = 0 Then
            Try

	        ' Only a dirty object is written. A failure from the data component is rethrown before
	        ' mblnDirty is cleared and before the event, so the object stays dirty and can be
	        ' saved again.
	        If mblnDirty Then
            Dim strCategoryCode As String = mstrCategoryCode
            Dim strCountry As String = mstrCountry

            sTextileCategory.CategoryCode = mstrCategoryCode
            sTextileCategory.Country = mstrCountry 
            sTextileCategory.UOM = mstrUOM 
            sTextileCategory.QuotaIndicator = mbolQuotaIndicator 
            sTextileCategory.Desc1 = mstrDesc1 
            sTextileCategory.Desc2 = mstrDesc2 
            sTextileCategory.Desc3 = mstrDesc3 
            sTextileCategory.Desc4 = mstrDesc4 
            sTextileCategory.Desc5 = mstrDesc5 
            sTextileCategory.Desc6 = mstrDesc6 
            sTextileCategory.Desc7 = mstrDesc7 
            sTextileCategory.Desc8 = mstrDesc8 
            sTextileCategory.Desc9 = mstrDesc9 
            sTextileCategory.Desc10 = mstrDesc10 
            sTextileCategory.Desc11 = mstrDesc11 
            sTextileCategory.Desc12 = mstrDesc12 
            sTextileCategory.Desc13 = mstrDesc13 
            Dim objITextileCategory As ITextileCategory = New TradEConnectDC.TextileCategoryDC

            ' The key travels both inside the structure and as separate arguments.
            objITextileCategory.Save(sTextileCategory, mstrCategoryCode, mstrCountry)
            objITextileCategory = Nothing


            ' Raised as Added only after the write has succeeded; clearing mblnDirty next means a
            ' repeat Save without edits sends nothing.
            CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
        	mblnDirty = False
	        End If

        		Catch ex As Exception
			        Throw ex
		        End Try
        End If
    End Sub

    Public Sub Update()
        ' The guards match Save: broken rules make Update a silent no-op, and a clean object is
        ' not sent.
        If mobjRules.Count = 0 Then
            Try

	        If mblnDirty Then
            Dim strCategoryCode As String = mstrCategoryCode
            Dim strCountry As String = mstrCountry

            ' CategoryCode is not copied here. The record is named by the mstrCategoryCode and
            ' mstrCountry arguments, while the structure's CategoryCode keeps whatever an earlier
            ' Save left in it.
            sTextileCategory.Country = mstrCountry 
            sTextileCategory.UOM = mstrUOM 
            sTextileCategory.QuotaIndicator = mbolQuotaIndicator 
            sTextileCategory.Desc1 = mstrDesc1 
            sTextileCategory.Desc2 = mstrDesc2 
            sTextileCategory.Desc3 = mstrDesc3 
            sTextileCategory.Desc4 = mstrDesc4 
            sTextileCategory.Desc5 = mstrDesc5 
            sTextileCategory.Desc6 = mstrDesc6 
            sTextileCategory.Desc7 = mstrDesc7 
            sTextileCategory.Desc8 = mstrDesc8 
            sTextileCategory.Desc9 = mstrDesc9 
            sTextileCategory.Desc10 = mstrDesc10 
            sTextileCategory.Desc11 = mstrDesc11 
            sTextileCategory.Desc12 = mstrDesc12 
            sTextileCategory.Desc13 = mstrDesc13 
            Dim objITextileCategory As ITextileCategory = New TradEConnectDC.TextileCategoryDC

            objITextileCategory.Update(sTextileCategory, mstrCategoryCode, mstrCountry)
            objITextileCategory = Nothing


            ' Raised as Updated only after a successful write; mblnDirty is then cleared, so a
            ' repeat call without edits sends nothing.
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
