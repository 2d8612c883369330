Imports System.ComponentModel
Imports CalnoRix.Windows.Control.Base

''' <summary>
''' The grid of a permit's items, on the items' binding source that the item sections share. Its
''' navigator adds, deletes and duplicates items; its Check_ functions tell the form whether any
''' item still lacks a field that the items tab requires (True means something is missing).
''' </summary>
Public Class ItemList
    Inherits PaneCaption

    ''' <summary>
    ''' Raised after items were duplicated, so the form can rebind its item sections.
    ''' </summary>
    Public Event DuplicateItemClicked()

    ''' <summary>
    ''' Most items one permit may hold, which bounds the number of copies a duplicate makes.
    ''' </summary>
    Private Const MaximumItemCount As Integer = 50

    Friend WithEvents bnItemList As BindingNavigator
    Friend WithEvents tsbDuplicateItem As ToolStripButton
    Friend WithEvents dgvItemList As DataGridView

    Protected mobjHeader As Global.QuareVel.UC.Header
    Private mobjCargo As Global.QuareVel.UC.Cargo
    Private mobjItems As Global.QuareVel.UC.Items
    Protected WithEvents mbsItems As BindingSource
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    Private mdblItemTotalNetWeightKGM As Double
    Private mdblItemTotalNetWeightTNE As Double
    Private mbolColumnsLoaded As Boolean
    Private mbolAddingNew As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        bnItemList = Place(Me, "bnItemList", New BindingNavigator(True) With {.Dock = DockStyle.None}, 3, 3, 400, 25)
        tsbDuplicateItem = New ToolStripButton With {.Text = "Duplicate", .DisplayStyle = ToolStripItemDisplayStyle.Text, .ToolTipText = "Duplicate the current item"}
        bnItemList.Items.Add(tsbDuplicateItem)
        dgvItemList = Place(Me, "dgvItemList", New DataGridView With {.AutoGenerateColumns = False, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom}, 3, 30, 835, 170)
        Add_Column("SequenceNumber", "Item No", 60)
        Add_Column("ShortCode", "HS Short Code", 110)
        Add_Column("HSCode", "HS Code", 100)
        Add_Column("CountryOrigin", "Origin", 60)
        Add_Column("ItemQuantity", "Quantity", 90)
        Add_Column("ItemUOM", "UOM", 60)
        Add_Column("CIFFOBAmount", "CIF/FOB (S$)", 110)
        Add_Column("BrandName", "Brand", 120)
        dgvItemList.Columns.Add(New DataGridViewCheckBoxColumn With {.DataPropertyName = "CompleteIndicator", .HeaderText = "Complete", .Name = "CompleteIndicator", .Width = 70})
        Me.Font = New Font("Arial", 8.25!, FontStyle.Bold)
        Me.Name = "ItemList"
        Me.Size = New Size(841, 205)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Protected Sub Add_Column(ByVal strMember As String, ByVal strHeader As String, ByVal intWidth As Integer)
        dgvItemList.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = strMember, .HeaderText = strHeader, .Name = strMember, .Width = intWidth})
    End Sub

    Public Property PermitHeader() As Global.QuareVel.UC.Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal value As Global.QuareVel.UC.Header)
            mobjHeader = value
        End Set
    End Property

    Public Property PermitCargo() As Global.QuareVel.UC.Cargo
        Get
            Return mobjCargo
        End Get
        Set(ByVal value As Global.QuareVel.UC.Cargo)
            mobjCargo = value
        End Set
    End Property

    ''' <summary>
    ''' The items of the binding source, or the list set here when there is none.
    ''' </summary>
    Public Property PermitItems() As Global.QuareVel.UC.Items
        Get
            If mbsItems IsNot Nothing AndAlso TypeOf mbsItems.DataSource Is Global.QuareVel.UC.Items Then Return DirectCast(mbsItems.DataSource, Global.QuareVel.UC.Items)
            Return mobjItems
        End Get
        Set(ByVal value As Global.QuareVel.UC.Items)
            mobjItems = value
        End Set
    End Property

    Public Property PermitBindingSourceItems() As BindingSource
        Get
            Return mbsItems
        End Get
        Set(ByVal value As BindingSource)
            mbsItems = value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property

    ''' <summary>
    ''' The net weight of the items declared in kilograms, and in tonnes.
    ''' </summary>
    Public Property ItemTotalNetWeightKGM() As Double
        Get
            Return mdblItemTotalNetWeightKGM
        End Get
        Set(ByVal value As Double)
            mdblItemTotalNetWeightKGM = value
        End Set
    End Property

    Public Property ItemTotalNetWeightTNE() As Double
        Get
            Return mdblItemTotalNetWeightTNE
        End Get
        Set(ByVal value As Double)
            mdblItemTotalNetWeightTNE = value
        End Set
    End Property

    Public Sub Bind_Controls()
        If mbsItems Is Nothing Then
            mbsItems = New BindingSource
            mbsItems.DataSource = mobjItems
        End If
        dgvItemList.DataSource = mbsItems
        bnItemList.BindingSource = mbsItems
        If Not mbolColumnsLoaded Then Load_Saved_Columns()
        Refresh_CompleteIndicator()
    End Sub

    ''' <summary>
    ''' Redraws the grid, whose complete marks the form has just set, and sums the net weights.
    ''' </summary>
    Public Sub Refresh_CompleteIndicator()
        mdblItemTotalNetWeightKGM = 0
        mdblItemTotalNetWeightTNE = 0
        If PermitItems IsNot Nothing Then
            For Each objItem As Global.QuareVel.UC.Item In PermitItems
                If objItem.ItemUOM = "KGM" Then mdblItemTotalNetWeightKGM += objItem.ItemQuantity
                If objItem.ItemUOM = "TNE" Then mdblItemTotalNetWeightTNE += objItem.ItemQuantity
            Next
        End If
        dgvItemList.Refresh()
    End Sub

    ''' <summary>
    ''' Numbers the items 1, 2, 3 … in their order, after one was removed or added.
    ''' </summary>
    Public Sub UpdateSequenceNumber()
        If PermitItems Is Nothing Then Exit Sub
        For intIndex As Integer = 0 To PermitItems.Count - 1
            PermitItems(intIndex).SequenceNumber = intIndex + 1
        Next
        dgvItemList.Refresh()
    End Sub

    Public Function CheckHSCode_ItemList() As Boolean
        Return Any_Item(Function(objItem) Len(Trim(objItem.HSCode)) = 0)
    End Function

    Public Function Check_ItemCountryOrigin() As Boolean
        Return Any_Item(Function(objItem) Len(Trim(objItem.CountryOrigin)) = 0)
    End Function

    Public Function CheckItemQuantity_ItemList() As Boolean
        Return Any_Item(Function(objItem) objItem.ItemQuantity = 0 OrElse Len(Trim(objItem.ItemUOM)) = 0)
    End Function

    ''' <summary>
    ''' An item needs a CIF/FOB value or, failing that, a last selling price.
    ''' </summary>
    Public Function CheckCIFFOBAmount_ItemList() As Boolean
        Return Any_Item(Function(objItem) objItem.CIFFOBAmount = 0 AndAlso objItem.LastSellingPriceAmount = 0)
    End Function

    ''' <summary>
    ''' In and in-payment declarations require a brand name on every item.
    ''' </summary>
    Public Function Check_ItemBrandName() As Boolean
        If mobjHeader Is Nothing OrElse Not (Strings.Left(mobjHeader.MessageType, 3) = "IPT" OrElse Strings.Left(mobjHeader.MessageType, 3) = "INP") Then Return False
        Return Any_Item(Function(objItem) Len(Trim(objItem.BrandName)) = 0)
    End Function

    ''' <summary>
    ''' Liquor (HS type L) dutiable by percent needs its alcoholic strength.
    ''' </summary>
    Public Function Check_ItemAlcoholPercent() As Boolean
        Return Any_Item(Function(objItem) objItem.HSType = "L" AndAlso objItem.DutyRateType = "P" AndAlso objItem.AlcoholPercentQuantity = 0)
    End Function

    Private Function Any_Item(ByVal fncMissing As Func(Of Global.QuareVel.UC.Item, Boolean)) As Boolean
        If PermitItems Is Nothing Then Return False
        For Each objItem As Global.QuareVel.UC.Item In PermitItems
            If objItem IsNot Nothing AndAlso fncMissing(objItem) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' A new item belongs to the permit and comes after the last one.
    ''' </summary>
    Private Sub mbsItems_AddingNew(ByVal sender As Object, ByVal e As AddingNewEventArgs) Handles mbsItems.AddingNew
        Dim objItem As New Global.QuareVel.UC.Item
        If mobjHeader IsNot Nothing Then
            objItem.JobNumber = mobjHeader.JobNumber
            objItem.CRNumber = mobjHeader.CRNumber
            objItem.UserID = mobjHeader.UserID
        End If
        objItem.SequenceNumber = mbsItems.Count + 1
        e.NewObject = objItem
        mbolAddingNew = True
    End Sub

    ''' <summary>
    ''' The new item becomes the current one and CurrentChanged tells the form to bind its sections
    ''' to it: Mono's AddNew leaves the position where it was, and moves to a first item without
    ''' CurrentChanged.
    ''' </summary>
    Private Sub mbsItems_ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs) Handles mbsItems.ListChanged
        If e.ListChangedType <> ListChangedType.ItemAdded OrElse Not mbolAddingNew Then Exit Sub
        mbolAddingNew = False
        If mbsItems.Position = e.NewIndex Then mbsItems.ResetBindings(False) Else mbsItems.Position = e.NewIndex
    End Sub

    ''' <summary>
    ''' Appends copies of the current item, as many as the user asks for within the room left.
    ''' </summary>
    Private Sub tsbDuplicateItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbDuplicateItem.Click
        Try
            If mbsItems Is Nothing OrElse mbsItems.Current Is Nothing Then Exit Sub
            Dim objSource As Global.QuareVel.UC.Item = DirectCast(mbsItems.Current, Global.QuareVel.UC.Item)
            Using frmDuplicate As New frmItemDuplicateConfirmation
                frmDuplicate.CurrentItemNumber = objSource.SequenceNumber
                frmDuplicate.CurrentHSCode = objSource.HSCode
                frmDuplicate.MaximumItemCount = MaximumItemCount
                frmDuplicate.CurrentItemCount = mbsItems.Count
                If frmDuplicate.ShowDialog() <> DialogResult.OK Then Exit Sub
                Duplicate_Item(objSource, frmDuplicate.ItemDuplicateCount)
            End Using
            RaiseEvent DuplicateItemClicked()
        Catch ex As Exception
            Report_Error("TradEConnect Error at ItemList-Duplicate", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds intCount copies of an item, with its descriptions and marks, at the end of the list.
    ''' </summary>
    Public Sub Duplicate_Item(ByVal objSource As Global.QuareVel.UC.Item, ByVal intCount As Integer)
        For intCopy As Integer = 1 To Math.Min(intCount, MaximumItemCount - mbsItems.Count)
            Dim objCopy As New Global.QuareVel.UC.Item
            Copy_Values(objSource, objCopy)
            objCopy.SequenceNumber = mbsItems.Count + 1
            objCopy.CompleteIndicator = False
            For Each objDescription As Global.QuareVel.UC.ItemDescription In objSource.ItemDescriptions
                Dim objNewDescription As New Global.QuareVel.UC.ItemDescription
                Copy_Values(objDescription, objNewDescription)
                objNewDescription.ItemNumber = objCopy.SequenceNumber
                objCopy.ItemDescriptions.Add(objNewDescription)
            Next
            For Each objMarks As Global.QuareVel.UC.ItemMarksAndNumbers In objSource.ItemMarksAndNumbers
                Dim objNewMarks As New Global.QuareVel.UC.ItemMarksAndNumbers
                Copy_Values(objMarks, objNewMarks)
                objNewMarks.ItemNumber = objCopy.SequenceNumber
                objCopy.ItemMarksAndNumbers.Add(objNewMarks)
            Next
            mbsItems.Add(objCopy)
        Next
    End Sub

    ''' <summary>
    ''' Copies every writable value and text property of one object to another of its type.
    ''' </summary>
    Private Shared Sub Copy_Values(ByVal objSource As Object, ByVal objTarget As Object)
        For Each objProperty As PropertyDescriptor In TypeDescriptor.GetProperties(objSource)
            If Not objProperty.IsReadOnly AndAlso (objProperty.PropertyType.IsValueType OrElse objProperty.PropertyType Is GetType(String)) Then
                objProperty.SetValue(objTarget, objProperty.GetValue(objSource))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Keeps the order, widths and shown columns of the grid in the user's settings, each as
    ''' "display index,name,width,visible,position".
    ''' </summary>
    Public Sub SavedgvItemListColumns()
        Try
            Dim colColumns As New System.Collections.Specialized.StringCollection
            For intIndex As Integer = 0 To dgvItemList.Columns.Count - 1
                With dgvItemList.Columns(intIndex)
                    colColumns.Add(String.Format("{0},{1},{2},{3},{4}", .DisplayIndex.ToString("D2"), .Name, .Width, .Visible, intIndex))
                End With
            Next
            My.Settings.DataGridViewFormColumns = colColumns
            My.Settings.Save()
        Catch ex As System.Configuration.ConfigurationException
            Report_Error("Item List Columns", ex)
        End Try
        Refresh_CompleteIndicator()
    End Sub

    Private Sub Load_Saved_Columns()
        mbolColumnsLoaded = True
        Dim colColumns As System.Collections.Specialized.StringCollection = My.Settings.DataGridViewFormColumns
        If colColumns Is Nothing Then Exit Sub
        Dim astrColumns(colColumns.Count - 1) As String
        colColumns.CopyTo(astrColumns, 0)
        Array.Sort(astrColumns)
        For Each strColumn As String In astrColumns
            Dim astrPart() As String = strColumn.Split(","c)
            Dim intPosition As Integer = Integer.Parse(astrPart(4))
            If intPosition >= dgvItemList.Columns.Count OrElse dgvItemList.Columns(intPosition).Name <> astrPart(1) Then Continue For
            dgvItemList.Columns(intPosition).DisplayIndex = Integer.Parse(astrPart(0))
            dgvItemList.Columns(intPosition).Width = Integer.Parse(astrPart(2))
            dgvItemList.Columns(intPosition).Visible = Boolean.Parse(astrPart(3))
        Next
    End Sub

End Class
