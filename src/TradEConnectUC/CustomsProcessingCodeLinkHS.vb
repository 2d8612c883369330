Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC

Public Class CustomsProcessingCodeLinkHS
    Inherits BusinessBase

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

#Region " Declare Structures "
    ''' <summary>
    ''' This is the snapshot last fetched by LoadRecord or last committed by Save or Update, and
    ''' Rollback restores it.
    ''' </summary>
    Private msCustomsProcessingCodeLinkHS As structCustomsProcessingCodeLinkHS
#End Region

#Region " Properties "

    ' declare properties
    Private mstrInhouseShortCode As String = ""
    Private mstrCustomsProcedureCode As String = ""
    Private mintSequenceNumber As Integer
    Private mstrProcessingCodeOne As String = ""
    Private mstrProcessingCodeTwo As String = ""
    Private mstrProcessingCodeThree As String = ""
    Private sCustomsProcessingCodeLinkHS As structCustomsProcessingCodeLinkHS

    <DisplayName("Inhouse Short Code"), NotNull(), MaxLength(10), NotEmpty()> _
    Public Property InhouseShortCode() As String
        Get
            InhouseShortCode = mstrInhouseShortCode
        End Get
        Set(ByVal Value As String)
            mstrInhouseShortCode = Value
            If Not Loading Then Validate("InhouseShortCode")
        End Set
    End Property

    <DisplayName("CustomsProcedureCode"), MaxLength(7)> _
    Public Property CustomsProcedureCode() As String
        Get
            CustomsProcedureCode = mstrCustomsProcedureCode
        End Get
        Set(ByVal Value As String)
            ' The stored value is trimmed before comparison but the incoming value is not, so " X"
            ' against a stored "X" still assigns and validates. Equal values exit without
            ' validating. InhouseShortCode has no such check and always validates.
            If mstrCustomsProcedureCode.Trim = Value Then Exit Property
            mstrCustomsProcedureCode = Value
            If Not Loading Then Validate("CustomsProcedureCode")
        End Set
    End Property

    <DisplayName("SequenceNumber"), MaxLength(5)> _
    Public Property SequenceNumber() As Integer
        Get
            SequenceNumber = mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            If mintSequenceNumber = Value Then Exit Property
            mintSequenceNumber = Value
            If Not Loading Then Validate("SequenceNumber")
        End Set
    End Property

    <MaxLength(35), DisplayName("ProcessingCodeOne")> _
    Public Property ProcessingCodeOne() As String
        Get
            ProcessingCodeOne = mstrProcessingCodeOne
        End Get
        Set(ByVal Value As String)
            If mstrProcessingCodeOne.Trim = Value Then Exit Property
            mstrProcessingCodeOne = Value
            If Not Loading Then Validate("ProcessingCodeOne")
        End Set
    End Property

    <DisplayName("ProcessingCodeTwo"), MaxLength(35)> _
    Public Property ProcessingCodeTwo() As String
        Get
            ProcessingCodeTwo = mstrProcessingCodeTwo
        End Get
        Set(ByVal Value As String)
            If mstrProcessingCodeTwo.Trim = Value Then Exit Property
            mstrProcessingCodeTwo = Value
            If Not Loading Then Validate("ProcessingCodeTwo")
        End Set
    End Property

    <DisplayName("ProcessingCodeThree"), MaxLength(35)> _
    Public Property ProcessingCodeThree() As String
        Get
            ProcessingCodeThree = mstrProcessingCodeThree
        End Get
        Set(ByVal Value As String)
            If mstrProcessingCodeThree.Trim = Value Then Exit Property
            mstrProcessingCodeThree = Value
            If Not Loading Then Validate("ProcessingCodeThree")
        End Set
    End Property

#End Region 'Properties

#Region " Construction Logic "

    ''' <summary>
    ''' A new blank object starts with all three key rules broken, so Save and Update exit silently
    ''' until those properties are set and pass validation.
    ''' </summary>
    Public Sub New()
        mobjRules = New BrokenRules
        mobjRules.BrokenRule("InhouseShortCode", True)
        mobjRules.BrokenRule("CustomsProcedureCode", True)
        mobjRules.BrokenRule("SequenceNumber", True)
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one marks no rules broken. The loaders rely on
    ''' this so the objects they build can be saved without first resetting the keys.
    ''' </summary>
    Public Sub New(ByVal strInhouseShortCode As String, _
                    ByVal strCustomsProcedureCode As String, _
                    ByVal intSequenceNumber As Integer)

        ' Other initialization tasks
        mobjRules = New BrokenRules
        mstrInhouseShortCode = strInhouseShortCode
        mstrCustomsProcedureCode = strCustomsProcedureCode
        mintSequenceNumber = intSequenceNumber
    End Sub

    Public Overrides Function ToString() As String
        ' This is the same key the dictionary uses, with no separator: "ABC" and "4000000" give
        ' "ABC4000000".
        Return mstrInhouseShortCode & mstrCustomsProcedureCode
    End Function

#End Region 'Construction Logic

#Region " Public Methods/Subs "

    Public Sub LoadRecord()
        Try
            Dim oICustomsProcessingCodeLinkHS As ICustomsProcessingCodeLinkHS
            oICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
            ' The data layer's LoadRecord takes no sequence number, so the rows of the short code
            ' and procedure code are read and the one with this object's sequence number is kept,
            ' the row that Delete, Save and Update name. With none, the record is left empty.
            msCustomsProcessingCodeLinkHS = New structCustomsProcessingCodeLinkHS
            Dim oData As DataSet = oICustomsProcessingCodeLinkHS.LoadRecords(mstrInhouseShortCode, mstrCustomsProcedureCode)
            oICustomsProcessingCodeLinkHS = Nothing
            If oData.Tables.Count > 0 Then
                For Each oRow As DataRow In oData.Tables(0).Rows
                    If Convert.ToInt32(oRow("Sequence_Number")) = mintSequenceNumber Then
                        msCustomsProcessingCodeLinkHS.InhouseShortCode = Convert.ToString(oRow("Inhouse_Short_Code")).Trim
                        msCustomsProcessingCodeLinkHS.CustomsProcedureCode = Convert.ToString(oRow("CustomsProcedureCode")).Trim
                        msCustomsProcessingCodeLinkHS.SequenceNumber = mintSequenceNumber
                        msCustomsProcessingCodeLinkHS.ProcessingCodeOne = Convert.ToString(oRow("Processing_Code_One")).Trim
                        msCustomsProcessingCodeLinkHS.ProcessingCodeTwo = Convert.ToString(oRow("Processing_Code_Two")).Trim
                        msCustomsProcessingCodeLinkHS.ProcessingCodeThree = Convert.ToString(oRow("Processing_Code_Three")).Trim
                        Exit For
                    End If
                Next
            End If
            LoadObject()
        Catch e As Exception
            Throw e
        End Try
    End Sub

    Private Sub LoadObject()
        mstrInhouseShortCode = msCustomsProcessingCodeLinkHS.InhouseShortCode
        mstrCustomsProcedureCode = msCustomsProcessingCodeLinkHS.CustomsProcedureCode
        mintSequenceNumber = msCustomsProcessingCodeLinkHS.SequenceNumber
        mstrProcessingCodeOne = msCustomsProcessingCodeLinkHS.ProcessingCodeOne
        mstrProcessingCodeTwo = msCustomsProcessingCodeLinkHS.ProcessingCodeTwo
        mstrProcessingCodeThree = msCustomsProcessingCodeLinkHS.ProcessingCodeThree
    End Sub

    ''' <summary>
    ''' This only copies back from the snapshot taken by LoadRecord, Save or Update. On an object
    ''' never loaded or committed it copies the structure's default values.
    ''' </summary>
    Public Sub Rollback()
        LoadObject()
    End Sub

    Public Sub Delete()
        Try
            Dim oICustomsProcessingCodeLinkHS As ICustomsProcessingCodeLinkHS
            oICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
            oICustomsProcessingCodeLinkHS.Delete(mstrInhouseShortCode, mstrCustomsProcedureCode, mintSequenceNumber)
            oICustomsProcessingCodeLinkHS = Nothing
        Catch e As Exception
            Throw e
        End Try
    End Sub

    Public Sub Save()
        ' Broken rules are checked before the dirty flag. Both exits return without raising an
        ' error or event.
        If mobjRules.Count > 0 Then Exit Sub
        Try
            If Not mblnDirty Then Exit Sub

            Dim strInhouseShortCode As String = mstrInhouseShortCode
            Dim strCustomsProcedureCode As String = mstrCustomsProcedureCode

            ' populate structure ready for commit
            sCustomsProcessingCodeLinkHS.InhouseShortCode = mstrInhouseShortCode
            sCustomsProcessingCodeLinkHS.CustomsProcedureCode = mstrCustomsProcedureCode
            sCustomsProcessingCodeLinkHS.SequenceNumber = mintSequenceNumber
            sCustomsProcessingCodeLinkHS.ProcessingCodeOne = mstrProcessingCodeOne
            sCustomsProcessingCodeLinkHS.ProcessingCodeTwo = mstrProcessingCodeTwo
            sCustomsProcessingCodeLinkHS.ProcessingCodeThree = mstrProcessingCodeThree

            Dim oICustomsProcessingCodeLinkHS As ICustomsProcessingCodeLinkHS
            oICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
            oICustomsProcessingCodeLinkHS.Save(sCustomsProcessingCodeLinkHS, mstrInhouseShortCode, mstrCustomsProcedureCode, mintSequenceNumber)
            msCustomsProcessingCodeLinkHS = sCustomsProcessingCodeLinkHS
            oICustomsProcessingCodeLinkHS = Nothing

            ' Save raises Added and Update raises Updated. The dirty flag is cleared only after
            ' the data layer returns, so an object whose commit threw stays dirty.
            CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
            mblnDirty = False
        Catch e As Exception
            Throw e
        End Try
    End Sub

    Public Sub Update()
        If mobjRules.Count > 0 Then Exit Sub
        Try
            If Not mblnDirty Then Exit Sub

            Dim strInhouseShortCode As String = mstrInhouseShortCode
            Dim strCustomsProcedureCode As String = mstrCustomsProcedureCode

            ' populate structure ready for commit
            sCustomsProcessingCodeLinkHS.InhouseShortCode = mstrInhouseShortCode
            sCustomsProcessingCodeLinkHS.CustomsProcedureCode = mstrCustomsProcedureCode
            sCustomsProcessingCodeLinkHS.SequenceNumber = mintSequenceNumber
            sCustomsProcessingCodeLinkHS.ProcessingCodeOne = mstrProcessingCodeOne
            sCustomsProcessingCodeLinkHS.ProcessingCodeTwo = mstrProcessingCodeTwo
            sCustomsProcessingCodeLinkHS.ProcessingCodeThree = mstrProcessingCodeThree

            Dim oICustomsProcessingCodeLinkHS As ICustomsProcessingCodeLinkHS
            oICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
            oICustomsProcessingCodeLinkHS.Update(sCustomsProcessingCodeLinkHS, mstrInhouseShortCode, mstrCustomsProcedureCode, mintSequenceNumber)
            msCustomsProcessingCodeLinkHS = sCustomsProcessingCodeLinkHS
            oICustomsProcessingCodeLinkHS = Nothing

            CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
            mblnDirty = False
        Catch e As Exception
            Throw e
        End Try
    End Sub

#End Region

End Class


#Region " Dictionary Object "
Public Class CustomsProcessingCodeLinkHSMgr
    Inherits DictionaryBase

    Private Shared mobjCustomsProcessingCodeLinkHSMgr As CustomsProcessingCodeLinkHSMgr

    ''' <summary>
    ''' The instance loads all rows on first use. Later changes to the data are not seen until
    ''' Refresh is called.
    ''' </summary>
    Public Shared Function GetInstance() As CustomsProcessingCodeLinkHSMgr
        If mobjCustomsProcessingCodeLinkHSMgr Is Nothing Then
            mobjCustomsProcessingCodeLinkHSMgr = New CustomsProcessingCodeLinkHSMgr
        End If
        GetInstance = mobjCustomsProcessingCodeLinkHSMgr
    End Function

    Protected Sub New()
        MyBase.new()
        Call Load()
    End Sub

    Public Sub Add(ByVal obj As CustomsProcessingCodeLinkHS)
        ' The key omits the sequence number. A second row with the same short code and procedure
        ' code makes Dictionary.Add throw ArgumentException, so Load keeps only the first such row.
        Dictionary.Add(obj.InhouseShortCode & obj.CustomsProcedureCode, obj)
    End Sub

    ''' <summary>
    ''' This dictionary lookup is case-sensitive, unlike the lowercase matching in the list classes.
    ''' The key must be passed in the same case as it was stored.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As CustomsProcessingCodeLinkHS
        Item = DirectCast(Dictionary.Item(Key), CustomsProcessingCodeLinkHS)
    End Function

    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load()

        Dim oICustomsProcessingCodeLinkHS As ICustomsProcessingCodeLinkHS
        oICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
        Dim oData As DataSet = oICustomsProcessingCodeLinkHS.LoadProxy
        oICustomsProcessingCodeLinkHS = Nothing

        Dim oRow As DataRow
        For Each oRow In oData.Tables(0).Rows
            ' Convert.ToString turns DBNull into an empty string, so Trim is safe on these
            ' columns. Convert.ToInt32 throws InvalidCastException on a null Sequence_Number.
            Dim obj As New CustomsProcessingCodeLinkHS(Convert.ToString(oRow("Inhouse_Short_Code")).Trim, _
                       Convert.ToString(oRow("CustomsProcedureCode")).Trim, Convert.ToInt32(oRow("Sequence_Number")))

            With obj
                ' Loading suppresses validation in the setters. It must be switched back off, or
                ' later edits made through the properties would not be validated.
                .Loading = True
                .InhouseShortCode = Convert.ToString(oRow("Inhouse_Short_Code")).Trim
                .CustomsProcedureCode = Convert.ToString(oRow("CustomsProcedureCode")).Trim
                .SequenceNumber = Convert.ToInt32(oRow("Sequence_Number"))
                .ProcessingCodeOne = Convert.ToString(oRow("Processing_Code_One")).Trim
                .ProcessingCodeTwo = Convert.ToString(oRow("Processing_Code_Two")).Trim
                .ProcessingCodeThree = Convert.ToString(oRow("Processing_Code_Three")).Trim
                .Loading = False
            End With
            If Not Dictionary.Contains(obj.InhouseShortCode & obj.CustomsProcedureCode) Then Add(obj)
        Next
        oData = Nothing
    End Sub

    Public Sub Refresh()
        Dictionary.Clear()
        Load()
    End Sub

End Class
#End Region

#Region " BindingList Object "

Public Class CustomsProcessingCodeLinkHSList
    Inherits System.ComponentModel.BindingList(Of CustomsProcessingCodeLinkHS)

    ''' <summary>
    ''' Pass False to get an empty list that can be filled by hand.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If blnLoad Then Load()
    End Sub

    Private Sub Load()
        Dim oICustomsProcessingCodeLinkHS As ICustomsProcessingCodeLinkHS
        oICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
        Dim oData As DataSet = oICustomsProcessingCodeLinkHS.LoadProxy
        oICustomsProcessingCodeLinkHS = Nothing

        Dim oRow As DataRow
        For Each oRow In oData.Tables(0).Rows
            Dim obj As New CustomsProcessingCodeLinkHS(Convert.ToString(oRow("Inhouse_Short_Code")).Trim, _
                       Convert.ToString(oRow("CustomsProcedureCode")).Trim, Convert.ToInt32(oRow("Sequence_Number")))

            With obj
                .Loading = True
                .InhouseShortCode = Convert.ToString(oRow("Inhouse_Short_Code")).Trim
                .CustomsProcedureCode = Convert.ToString(oRow("CustomsProcedureCode")).Trim
                .SequenceNumber = Convert.ToInt32(oRow("Sequence_Number"))
                .ProcessingCodeOne = Convert.ToString(oRow("Processing_Code_One")).Trim
                .ProcessingCodeTwo = Convert.ToString(oRow("Processing_Code_Two")).Trim
                .ProcessingCodeThree = Convert.ToString(oRow("Processing_Code_Three")).Trim
                .Loading = False
            End With
            Add(obj)
        Next
        oData = Nothing
    End Sub

    Public Sub Refresh()
        Clear()
        Load()
    End Sub

    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The property descriptor is ignored. The key is matched against the lowercase concatenation
    ''' of short code and procedure code, and -1 is returned when nothing matches.
    ''' </summary>
    Protected Overloads Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim idx As Integer
        While idx < Count
            If Items(idx).InhouseShortCode.ToLower & Items(idx).CustomsProcedureCode.ToLower = CStr(key).ToLower Then
                Return idx
            End If
            idx = idx + 1
        End While
        Return -1
    End Function

    Public Function GetItem(ByVal key As Object) As CustomsProcessingCodeLinkHS
        ' This never returns Nothing. Without a match the caller gets a blank object with its key
        ' rules broken.
        GetItem = New CustomsProcessingCodeLinkHS
        For Each obj As CustomsProcessingCodeLinkHS In Me
            If obj.InhouseShortCode.ToLower & obj.CustomsProcedureCode.ToLower = CStr(key).ToLower Then
                ' This returns a copy, so edits to it do not reach the list item. The copy carries
                ' the item's full key, SequenceNumber included.
                GetItem = New CustomsProcessingCodeLinkHS(obj.InhouseShortCode.Trim, obj.CustomsProcedureCode.Trim, obj.SequenceNumber)
                GetItem.InhouseShortCode = obj.InhouseShortCode.Trim
                GetItem.CustomsProcedureCode = obj.CustomsProcedureCode.Trim
                GetItem.ProcessingCodeOne = obj.ProcessingCodeOne.Trim
                GetItem.ProcessingCodeTwo = obj.ProcessingCodeTwo.Trim
                GetItem.ProcessingCodeThree = obj.ProcessingCodeThree.Trim
                Exit Function
            End If
        Next
    End Function


End Class
#End Region

#Region " Generic List Object "
Public Class CustomsProcessingCodeLinkHSs
    Inherits List(Of CustomsProcessingCodeLinkHS)

    Private mstrInhouseShortCode As String
    Private mstrCustomsProcedureCode As String
    Private mblnFiltered As Boolean

    ''' <summary>
    ''' blnLoad is ignored here, and the list always starts empty.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
    End Sub

    Public Sub New(ByVal strInhouseShortCode As String, _
                    ByVal strCustomsProcedureCode As String, _
                    Optional ByVal blnLoad As Boolean = True)

        MyBase.New()
        mstrInhouseShortCode = strInhouseShortCode
        mstrCustomsProcedureCode = strCustomsProcedureCode
        mblnFiltered = True
        If blnLoad Then Load(strInhouseShortCode, strCustomsProcedureCode)
    End Sub

    ''' <summary>
    ''' This loads every row. Refresh calls it only on a list not built for one short code and
    ''' procedure code.
    ''' </summary>
    Private Sub Load()

        Try
            Dim oICustomsProcessingCodeLinkHS As ICustomsProcessingCodeLinkHS
            oICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
            Dim oData As DataSet = oICustomsProcessingCodeLinkHS.LoadProxy
            oICustomsProcessingCodeLinkHS = Nothing

            Dim oRow As DataRow
            For Each oRow In oData.Tables(0).Rows
                Dim obj As New CustomsProcessingCodeLinkHS(Convert.ToString(oRow("Inhouse_Short_Code")).Trim, _
                           Convert.ToString(oRow("CustomsProcedureCode")).Trim, Convert.ToInt32(oRow("Sequence_Number")))

                With obj
                    .Loading = True
                    .InhouseShortCode = Convert.ToString(oRow("Inhouse_Short_Code")).Trim
                    .CustomsProcedureCode = Convert.ToString(oRow("CustomsProcedureCode")).Trim
                    .SequenceNumber = Convert.ToInt32(oRow("Sequence_Number"))
                    .ProcessingCodeOne = Convert.ToString(oRow("Processing_Code_One")).Trim
                    .ProcessingCodeTwo = Convert.ToString(oRow("Processing_Code_Two")).Trim
                    .ProcessingCodeThree = Convert.ToString(oRow("Processing_Code_Three")).Trim
                    .Loading = False
                End With
                Add(obj)
            Next
            oData = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ' single record
    Private Sub Load(ByVal strInhouseShortCode As String, ByVal strCustomsProcedureCode As String)
        Try
            Dim oICustomsProcessingCodeLinkHS As ICustomsProcessingCodeLinkHS
            oICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
            Dim oData As DataSet = oICustomsProcessingCodeLinkHS.LoadRecords(strInhouseShortCode, _
                            strCustomsProcedureCode)
            oICustomsProcessingCodeLinkHS = Nothing

            Dim oRow As DataRow
            For Each oRow In oData.Tables(0).Rows
                Dim obj As New CustomsProcessingCodeLinkHS(Convert.ToString(oRow("Inhouse_Short_Code")).Trim, _
                           Convert.ToString(oRow("CustomsProcedureCode")).Trim, Convert.ToInt32(oRow("Sequence_Number")))
                With obj
                    .Loading = True
                    .InhouseShortCode = Convert.ToString(oRow("Inhouse_Short_Code")).Trim
                    .CustomsProcedureCode = Convert.ToString(oRow("CustomsProcedureCode")).Trim
                    .SequenceNumber = Convert.ToInt32(oRow("Sequence_Number"))
                    .ProcessingCodeOne = Convert.ToString(oRow("Processing_Code_One")).Trim
                    .ProcessingCodeTwo = Convert.ToString(oRow("Processing_Code_Two")).Trim
                    .ProcessingCodeThree = Convert.ToString(oRow("Processing_Code_Three")).Trim
                    .Loading = False
                End With
                Add(obj)
            Next
            oData = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Refresh()
        Me.Clear()
        If mblnFiltered Then
            Load(mstrInhouseShortCode, mstrCustomsProcedureCode)
        Else
            Load()
        End If
    End Sub

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Try
            Dim idx As Integer
            While idx < Count
                If Me.Item(idx).InhouseShortCode.ToLower & Me.Item(idx).CustomsProcedureCode.ToLower = CStr(key).ToLower Then
                    Return idx
                End If
                idx = idx + 1
            End While
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetItem(ByVal key As Object) As CustomsProcessingCodeLinkHS
        With Me
            Dim obj As CustomsProcessingCodeLinkHS
            GetItem = New CustomsProcessingCodeLinkHS

            For Each obj In Me
                If obj.InhouseShortCode.ToLower & obj.CustomsProcedureCode.ToLower = CStr(key).ToLower Then
                    GetItem = New CustomsProcessingCodeLinkHS(obj.InhouseShortCode.Trim, obj.CustomsProcedureCode.Trim, obj.SequenceNumber)
                    GetItem.InhouseShortCode = obj.InhouseShortCode.Trim
                    GetItem.CustomsProcedureCode = obj.CustomsProcedureCode.Trim
                    GetItem.ProcessingCodeOne = obj.ProcessingCodeOne.Trim
                    GetItem.ProcessingCodeTwo = obj.ProcessingCodeTwo.Trim
                    GetItem.ProcessingCodeThree = obj.ProcessingCodeThree.Trim
                    Exit Function
                End If
            Next
        End With
    End Function

    ''' <summary>
    ''' This returns True as soon as any item is dirty. An empty list returns False.
    ''' </summary>
    Public Function IsDirty() As Boolean
        Try
            With Me
                IsDirty = False
                Dim obj As CustomsProcessingCodeLinkHS
                For Each obj In Me
                    If obj.IsDirty Then
                        IsDirty = True
                        Exit Function
                    End If
                Next
            End With
        Catch e As Exception
            Throw e
        End Try
    End Function
End Class

#End Region
