' Loads permits through a PermitDC data component into three collection shapes: a dictionary
' manager shared across callers, a bindable list and a plain generic list. Each Load asks the data
' component for a single permit structure by job number, CR number and user ID. It builds one
' Permit keyed by those three trimmed values joined together, copies the trimmed fields into it
' with Loading raised, and adds it. Refresh clears the collection before loading again. The two
' list types also search by comparing a key with each permit's three key fields joined and
' lowercased.
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.DC
Imports TradEConnectUC

#Region " Permit Collection "
Public Class PermitMgr
	Inherits DictionaryBase

#Region " Factory "
	''' <summary>
	''' Single shared instance, created on the first GetInstance call and returned by every later
	''' one.
	''' </summary>
	Private Shared mobjPermitMgr As PermitMgr
	''' <summary>
	''' Only the first call's arguments decide what is loaded. A later call with different job, CR
	''' or user values still returns the instance built earlier, so Refresh is the way to load
	''' another permit into it.
	''' </summary>
	Public Shared Function GetInstance(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As PermitMgr
		If mobjPermitMgr Is Nothing Then
			mobjPermitMgr = New PermitMgr(strJobNumber, strCRNumber, strUserID)
		End If

		Return mobjPermitMgr
	End Function
#End Region

#Region " Constructor/Destructor "
	''' <summary>
	''' Protected, so instances come through GetInstance or a derived class. The constructor loads
	''' immediately, so a failed data load surfaces as an exception from GetInstance and no instance
	''' is stored.
	''' </summary>
	Protected Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
		Load(strJobNumber, strCRNumber, strUserID)
	End Sub
#End Region

#Region " Collection Access Method "
	Public Sub Add(ByVal obj As Permit)
		' Keys the entry by the permit's Key. Adding a permit whose Key is already present throws
		' ArgumentException from the underlying Hashtable.
		Dictionary.Add(obj.Key, obj)
	End Sub

	Public Function Item(ByVal Key As Object) As Permit
		' Returns Nothing when the key is absent, because the Hashtable indexer yields Nothing
		' rather than throwing.
		Return CType(Dictionary.Item(Key), Permit)
	End Function

       Public Sub Remove(ByVal Key As Object)
           ' Removing a key that is not present is not an error; Hashtable.Remove simply does
           ' nothing.
           Dictionary.Remove(Key)
	End Sub
#End Region

#Region " Load Collection "
	''' <summary>
	''' Builds exactly one Permit per call. The key is the three trimmed values joined with no
	''' separator; for example, job "J100 ", CR "CR7" and user "U1" give "J100CR7U1".
	''' </summary>
	Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
		Dim objPermitDC As IPermit                        '--- Data access interface
		Dim sPermit As structPermit                 '--- Structure used to pass values back
		Dim objPermit As Permit                      '--- Business object that gets loaded

		Try
			objPermitDC = New PermitDC
               sPermit = objPermitDC.Load(strJobNumber, strCRNumber, strUserID)   '--- Pass param 
			objPermitDC = Nothing

			objPermit = New Permit(sPermit.JobNumber.Trim & sPermit.CRNumber.Trim & sPermit.UserID.Trim)

			With objPermit
				' Loading is raised for the bulk copy and lowered afterwards, so setters that test
				' it treat these assignments as a load rather than as edits.
				.Loading = True
                   .Key = sPermit.JobNumber.Trim & sPermit.CRNumber.Trim & sPermit.UserID.Trim
                   .JobNumber = sPermit.JobNumber.Trim
                   .CRNumber = sPermit.CRNumber.Trim
                   .UserID = sPermit.UserID.Trim
                   .PermitNumber = sPermit.PermitNumber.Trim
                   .CertificateNumber = sPermit.CertificateNumber.Trim
                   .PermitApprovalDate = sPermit.PermitApprovalDate
                   .OriginalApprovalDate = sPermit.OriginalApprovalDate
                   .PermitValidityStartDate = sPermit.PermitValidityStartDate
                   .PermitValidityEndDate = sPermit.PermitValidityEndDate
                   .CAApprovalDateTime = sPermit.CAApprovalDateTime
                   .PermitApprovalDateTime = sPermit.PermitApprovalDateTime
                   .CompleteIndicator = sPermit.CompleteIndicator
                   .TaskID = sPermit.TaskID.Trim
                   .TimeStamp = sPermit.TimeStamp
				.Loading = False
			End With

			' Goes through this class's Add, so the dictionary key is the permit's Key property.
			Add(objPermit)  '--- Add the item to the collection

			' Resets the local structure to its default values once its fields have been copied.
			sPermit = Nothing  '--- Clear out the structure

		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
		' Clearing first is required: Load adds with Dictionary.Add, which would reject the
		' reloaded permit's key if the old entry were still present.
		Dictionary.Clear()   '--- Clear the existing collection
		Load(strJobNumber, strCRNumber, strUserID)   '--- Load the collection again
	End Sub
#End Region

End Class
#End Region


#Region " Permit List "
Public Class PermitList
	Inherits System.ComponentModel.BindingList(Of Permit)

#Region " Constructor "
	''' <summary>
	''' With blnLoad False the list starts empty, ready for callers that fill it themselves or call
	''' Refresh later.
	''' </summary>
	Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)

		If blnLoad Then
			Load(strJobNumber, strCRNumber, strUserID)
		End If

	End Sub
#End Region

#Region " Load Collection "
	''' <summary>
	''' Same single-permit load as PermitMgr.Load, but appended through BindingList.Add. That call
	''' raises ListChanged for bound controls and accepts duplicate entries.
	''' </summary>
	Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
		Dim objPermitDC As IPermit                        '--- Data access interface
		Dim sPermit As structPermit                 '--- Structure used to pass values back
		Dim objPermit As Permit                      '--- Business object that gets loaded

		Try
			objPermitDC = New PermitDC
			sPermit = objPermitDC.Load(strJobNumber, strCRNumber, strUserID)
			objPermitDC = Nothing

               objPermit = New Permit(sPermit.JobNumber.Trim & sPermit.CRNumber.Trim & sPermit.UserID.Trim)

			With objPermit
				.Loading = True
                   .Key = sPermit.JobNumber.Trim & sPermit.CRNumber.Trim & sPermit.UserID.Trim
                   .JobNumber = sPermit.JobNumber.Trim
                   .CRNumber = sPermit.CRNumber.Trim
                   .UserID = sPermit.UserID.Trim
                   .PermitNumber = sPermit.PermitNumber.Trim
                   .CertificateNumber = sPermit.CertificateNumber.Trim
                   .PermitApprovalDate = sPermit.PermitApprovalDate
                   .OriginalApprovalDate = sPermit.OriginalApprovalDate
                   .PermitValidityStartDate = sPermit.PermitValidityStartDate
                   .PermitValidityEndDate = sPermit.PermitValidityEndDate
                   .CAApprovalDateTime = sPermit.CAApprovalDateTime
                   .PermitApprovalDateTime = sPermit.PermitApprovalDateTime
                   .CompleteIndicator = sPermit.CompleteIndicator
                   .TaskID = sPermit.TaskID.Trim
                   .TimeStamp = sPermit.TimeStamp
				.Loading = False
			End With

			Add(objPermit)

			sPermit = Nothing
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
		' Clear raises a Reset ListChanged notification before the newly loaded permit is added.
		Clear()
		Load(strJobNumber, strCRNumber, strUserID)
	End Sub
#End Region

#Region " Searching "
	''' <summary>
	''' Makes IBindingList.SupportsSearching report True, so binding code knows Find can be used;
	''' the search itself is done in FindCore.
	''' </summary>
	Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
		Get
			Return True
		End Get
	End Property

	''' <summary>
	''' Matches the key against JobNumber, CRNumber and UserID joined and lowercased, returning the
	''' first matching index or -1; the property descriptor plays no part. For example, key
	''' "J100CR7U1" matches a permit holding "j100", "cr7" and "u1". The fields are joined as
	''' stored, without trimming.
	''' </summary>
	Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
		Dim index As Integer

		Try
			index = 0
			While index < Count
				If Me.Items(index).JobNumber.ToLower & _
				 Me.Items(index).CRNumber.ToLower & _
				 Me.Items(index).UserID.ToLower = CType(key, String).ToLower Then
					Return index
				End If
				index += 1
			End While

			Return -1
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Returns a new Permit filled with trimmed copies of the first matching permit's fields, so
	''' edits to the result do not change the item in the list. When nothing matches, the fresh
	''' default Permit is returned rather than Nothing.
	''' </summary>
	Public Function GetItem(ByVal key As Object) As Permit
		Dim myPermit As New Permit
		Dim objPermit As Permit

		Try
               For Each objPermit In Me
                   If objPermit.JobNumber.ToLower & _
                      objPermit.CRNumber.ToLower & _
                      objPermit.UserID.ToLower = CType(key, String).ToLower Then
                       myPermit.JobNumber = objPermit.JobNumber.Trim
                       myPermit.CRNumber = objPermit.CRNumber.Trim
                       myPermit.UserID = objPermit.UserID.Trim
                       myPermit.PermitNumber = objPermit.PermitNumber.Trim
                       myPermit.CertificateNumber = objPermit.CertificateNumber.Trim
                       myPermit.PermitApprovalDate = objPermit.PermitApprovalDate
                       myPermit.OriginalApprovalDate = objPermit.OriginalApprovalDate
                       myPermit.PermitValidityStartDate = objPermit.PermitValidityStartDate
                       myPermit.PermitValidityEndDate = objPermit.PermitValidityEndDate
                       myPermit.CAApprovalDateTime = objPermit.CAApprovalDateTime
                       myPermit.PermitApprovalDateTime = objPermit.PermitApprovalDateTime
                       myPermit.CompleteIndicator = objPermit.CompleteIndicator
                       myPermit.TaskID = objPermit.TaskID.Trim
                       myPermit.TimeStamp = objPermit.TimeStamp
                       ' Stops at the first match, the same item FindCore would report.
                       Exit For
                   End If
               Next

               Return myPermit

		Catch ex As Exception
			Throw ex
		End Try

	End Function
#End Region

End Class
#End Region


#Region " Permits "
   Public Class Permits
       Inherits List(Of Permit)

#Region " Constructor "
       ''' <summary>
       ''' Creates an empty list with nothing loaded.
       ''' </summary>
       Public Sub New()
           MyBase.New()
       End Sub

       ''' <summary>
       ''' Loads one permit unless blnLoad is False.
       ''' </summary>
       Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
           MyBase.new()

           If blnLoad Then
               Load(strJobNumber, strCRNumber, strUserID)
           End If

       End Sub
#End Region

#Region " Load Collection "
       ''' <summary>
       ''' Same single-permit load as the other two collections, appended with List.Add, which
       ''' accepts duplicate keys and raises no notifications.
       ''' </summary>
       Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
           Dim objPermitDC As IPermit                        '--- Data access interface
           Dim sPermit As structPermit                 '--- Structure used to pass values back
           Dim objPermit As Permit                      '--- Business object that gets loaded

           Try
               objPermitDC = New PermitDC
               sPermit = objPermitDC.Load(strJobNumber, strCRNumber, strUserID)   '--- Pass param 
               objPermitDC = Nothing

               objPermit = New Permit(sPermit.JobNumber.Trim & sPermit.CRNumber.Trim & sPermit.UserID.Trim)

               With objPermit
                   .Loading = True
                   .Key = sPermit.JobNumber.Trim & sPermit.CRNumber.Trim & sPermit.UserID.Trim
                   .JobNumber = sPermit.JobNumber.Trim
                   .CRNumber = sPermit.CRNumber.Trim
                   .UserID = sPermit.UserID.Trim
                   .PermitNumber = sPermit.PermitNumber.Trim
                   .CertificateNumber = sPermit.CertificateNumber.Trim
                   .PermitApprovalDate = sPermit.PermitApprovalDate
                   .OriginalApprovalDate = sPermit.OriginalApprovalDate
                   .PermitValidityStartDate = sPermit.PermitValidityStartDate
                   .PermitValidityEndDate = sPermit.PermitValidityEndDate
                   .CAApprovalDateTime = sPermit.CAApprovalDateTime
                   .PermitApprovalDateTime = sPermit.PermitApprovalDateTime
                   .CompleteIndicator = sPermit.CompleteIndicator
                   .TaskID = sPermit.TaskID.Trim
                   .TimeStamp = sPermit.TimeStamp
                   .Loading = False
               End With

               Add(objPermit)  '--- Add the item to the collection

               sPermit = Nothing  '--- Clear out the structure

           Catch ex As Exception
               Throw ex
           End Try
       End Sub

       Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
           ' Empties the list so that only the newly loaded permit remains.
           Me.Clear()   '--- Clear the existing collection
           Load(strJobNumber, strCRNumber, strUserID)   '--- Load the collection again
       End Sub
#End Region

#Region " Searching "
       ''' <summary>
       ''' List(Of T) has no member of this name to override, so this and FindCore are plain
       ''' protected members callable only from this class or a derived one.
       ''' </summary>
       Protected ReadOnly Property SupportsSearchingCore() As Boolean
           Get
               Return True
           End Get
       End Property

       ''' <summary>
       ''' Same case-insensitive search as PermitList.FindCore, using the list indexer and returning
       ''' the first matching index or -1. Only the key takes part in the match.
       ''' </summary>
       Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
           Dim index As Integer

           Try
               index = 0
               While index < Count
                   If Me.Item(index).JobNumber.ToLower & _
                    Me.Item(index).CRNumber.ToLower & _
                    Me.Item(index).UserID.ToLower = CType(key, String).ToLower Then
                       Return index
                   End If
                   index += 1
               End While

               Return -1
           Catch ex As Exception
               Throw ex
           End Try
       End Function

       ''' <summary>
       ''' Works like PermitList.GetItem, but skips Nothing entries, which List(Of T) allows, before
       ''' reading their fields. A match yields a trimmed copy and no match yields a fresh default
       ''' Permit.
       ''' </summary>
       Public Function GetItem(ByVal key As Object) As Permit
           Dim myItem As New Permit
           Dim objItem As Permit

           Try
               For Each objItem In Me
                   If Not objItem Is Nothing AndAlso _
                    objItem.JobNumber.ToLower & _
                    objItem.CRNumber.ToLower & _
                    objItem.UserID.ToLower = CType(key, String).ToLower Then
                       myItem.JobNumber = objItem.JobNumber.Trim
                       myItem.CRNumber = objItem.CRNumber.Trim
                       myItem.UserID = objItem.UserID.Trim
                       myItem.PermitNumber = objItem.PermitNumber.Trim
                       myItem.CertificateNumber = objItem.CertificateNumber.Trim
                       myItem.PermitApprovalDate = objItem.PermitApprovalDate
                       myItem.OriginalApprovalDate = objItem.OriginalApprovalDate
                       myItem.PermitValidityStartDate = objItem.PermitValidityStartDate
                       myItem.PermitValidityEndDate = objItem.PermitValidityEndDate
                       myItem.CAApprovalDateTime = objItem.CAApprovalDateTime
                       myItem.PermitApprovalDateTime = objItem.PermitApprovalDateTime
                       myItem.CompleteIndicator = objItem.CompleteIndicator
                       myItem.TaskID = objItem.TaskID.Trim
                       myItem.TimeStamp = objItem.TimeStamp
                       Exit For
                   End If
               Next

               Return myItem

           Catch ex As Exception
               Throw ex
           End Try

       End Function
#End Region

   End Class
#End Region
