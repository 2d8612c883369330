' Edits the certificate description lines of one item at a time in a grid, and on request fills
' those lines from the item's own description fields instead. The host supplies the header, the
' items BindingSource and the declaration field, then calls Bind_Controls. Bind_Controls takes the
' source's current item, picks a loader from its ItemCertficateCDSIndicator, binds the resulting
' ItemGridDescriptions list to the grid and its navigator, rebuilds the columns and applies the
' declaration field's state rule. After the grid validates, a non-empty set of rows is written
' back into the item's ItemCertificate.ItemDescriptions. Typing, moving between cells, adding or
' deleting lines clears the indicator, while ticking cbxHSDescription sets it and copies the
' item's own descriptions across. CheckCertificate_ItemList marks items complete or incomplete,
' and CheckItemCertDescription reports blank lines.
Imports QuareVel.Business.Rules
Imports QuareVel.UC
Imports CalnoRix.Windows.Forms
Imports CalnoRix.Windows.Control
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
#Region " Barring Imports "
Imports System.ComponentModel
Imports System.String
#End Region
''' <summary>
''' The loaders, the row-paint handler and the checks read mobjHeader and mobjCurrentItem, so
''' PermitHeader must be set before Bind_Controls runs. mobjCurrentItem is then whatever
''' Bind_Controls last took from the items source, or whatever a caller put there through
''' PermitCurrentItem.
''' </summary>
Public Class Item11
#Region " Barring Constructor "
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub New(ByRef objCurrentItemDescription As ItemDescription)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

#Region " Barring Properties "

    ''' <summary>
    ''' Shared by dgvItemDescriptions and bnItemDescriptions, so the grid and the navigator's add
    ''' and delete buttons work on one list and one position. Bind_DescriptionsDataGrid or
    ''' Bind_HSCodeDescriptionsDataGrid creates it on first use and keeps it afterwards; only its
    ''' DataSource changes on each rebind. Several handlers test it for Nothing because nothing
    ''' creates it before the first bind.
    ''' </summary>
    Private WithEvents mbsItemGridDescriptions As BindingSource
    ''' <summary>
    ''' Declared WithEvents so that State_Change receives this object's StateChange event. Setting a
    ''' new instance through the DeclarationField property moves the subscription to that instance.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField
    ''' <summary>
    ''' The host's list of items. Its Current entry is the item whose descriptions are shown, and
    ''' EndEdit is called on it after the grid's rows are written back into that item.
    ''' </summary>
    Private mbsItems As BindingSource
    Private mobjHeader As Header
    ''' <summary>
    ''' The list currently shown in the grid. Each loader and CheckDescription35Length replace it
    ''' with a new instance, and dgvItemDescriptions_Validated reloads it from the binding source's
    ''' DataSource. A reference held elsewhere can therefore point at an older list after a rebind.
    ''' </summary>
    Private mobjItemGridDescriptions As ItemGridDescriptions
    Private mobjItemGridDescriptionsNew As ItemGridDescriptions
    Private mobjCurrentItem As Item
    ''' <summary>
    ''' dgvItemDescriptions_RowPostPaint sets this to the list entry of the row painted last. The
    ''' key-press and cell-validating handlers take a non-Nothing value as a sign that the grid has
    ''' painted at least one bound row.
    ''' </summary>
    Private mobjCurrentItemGridDescription As ItemGridDescription
    Private mbolListLoaded As Boolean = False
    Private mstrUpdateType As String = ""
    Private mbolHSDescriptionLoaded As Boolean = False
    ''' <summary>
    ''' The grid's current text editor, captured in dgvItemDescriptions_EditingControlShowing. The
    ''' key-press handler reads its Text to enforce the 35-character limit on selected rows.
    ''' </summary>
    Private dgvItemDescTxtBox As DataGridViewTextBoxEditingControl


    ''' <summary>
    ''' The header supplies the JobNumber, CRNumber and UserID stamped onto every grid row. It also
    ''' supplies MessageType and WithCOIndicator for the state rule and for
    ''' CheckCertificate_ItemList, so it must be set before the control is bound.
    ''' </summary>
    Public WriteOnly Property PermitHeader() As Header
        Set(ByVal value As Header)
            mobjHeader = value
        End Set
    End Property

    ''' <summary>
    ''' Bind_Controls overwrites this with mbsItems.Current, and CheckCertificate_ItemList puts it
    ''' back to the item it held before its loop.
    ''' </summary>
    Public Property PermitCurrentItem() As Item
        Get
            Return mobjCurrentItem
        End Get
        Set(ByVal value As Item)
            mobjCurrentItem = value
        End Set
    End Property

    ''' <summary>
    ''' Bind_Controls can set the same field through its optional argument; whichever assignment
    ''' happens last wins.
    ''' </summary>
    Public WriteOnly Property ItemsBindingSource() As BindingSource
        Set(ByVal Value As BindingSource)
            mbsItems = Value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal Value As DeclarationField)
            mobjDeclarationField = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads the check box rather than the item, so it reports what the box last showed.
    ''' Bind_Controls copies the item's indicator into the box, and each edit path that clears the
    ''' indicator also unticks the box.
    ''' </summary>
    Public ReadOnly Property UseItemCertficateCDSIndicator() As Boolean
        Get
            Return cbxHSDescription.Checked
        End Get
    End Property


#End Region

#Region " Barring Events "
    Private Sub Item11_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Align_Right(bnItemDescriptions)
    End Sub

#End Region

#Region " Initialization Public Subs Work "

    Private Sub Load_List_Choices()
        Try
            mbolListLoaded = True
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Bind_Controls calls this at its end, so the state rule is reapplied on every bind. It only
    ''' delegates to Check_State_Fields.
    ''' </summary>
    Private Sub Init_State()
        Try
            Check_State_Fields()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Asks the declaration field to apply its item-certificate-description rule for the header's
    ''' MessageType and WithCOIndicator. Any StateChange event raised by that call is handled by
    ''' State_Change, which may clear this control. Without a declaration field nothing happens.
    ''' With one, mobjHeader must also be set, because both header properties are read here.
    ''' Exceptions pass to the caller.
    ''' </summary>
    Public Sub Check_State_Fields()
        Try
            If mobjDeclarationField IsNot Nothing Then
                mobjDeclarationField.ChangeStateItemCertificateDescriptionRule01(mobjHeader.MessageType, mobjHeader.WithCOIndicator)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds the control to the current item. A passed source replaces the stored one; with no
    ''' argument the stored source is reused. When the source has rows, its Current item becomes
    ''' mobjCurrentItem, and the grid is loaded from either the item's own descriptions or its
    ''' certificate's stored lines. The state rule then runs whenever a source exists, even an empty
    ''' one; in that case mobjCurrentItem keeps the item from the previous bind. Exceptions from any
    ''' step reach the caller.
    ''' </summary>
    Public Overloads Sub Bind_Controls(Optional ByRef bsItems As BindingSource = Nothing)
        Try
            If bsItems IsNot Nothing Then
                mbsItems = bsItems
            End If

            If mbsItems IsNot Nothing Then
                If mbsItems.Count <> 0 Then
                    ' Current is the entry at the items source's position, so each call shows the
                    ' item the host's list is positioned on at that moment.
                    mobjCurrentItem = CType(mbsItems.Current, Item)
                    ' Keeps the certificate's ItemNumber in step with the item's position.
                    ' SequenceNumber 3 writes ItemNumber 3, while SequenceNumber 0 leaves
                    ' ItemNumber unchanged.
                    If mobjCurrentItem.SequenceNumber <> 0 Then
                        mobjCurrentItem.ItemCertificate.ItemNumber = mobjCurrentItem.SequenceNumber
                    End If

                    If Not IsNothing(mobjCurrentItem.ItemCertficateCDSIndicator) Then
                        ' The box is synchronised with the item before the grid loads, so
                        ' UseItemCertficateCDSIndicator reports the stored state straight after
                        ' binding.
                        cbxHSDescription.Checked = mobjCurrentItem.ItemCertficateCDSIndicator
                    End If

                    ' A True indicator shows lines derived from the item's own ItemDescriptions;
                    ' otherwise the lines stored on ItemCertificate.ItemDescriptions are shown.
                    ' The two paths read different collections, so the same item can show
                    ' different text depending on the flag.
                    If mobjCurrentItem.ItemCertficateCDSIndicator = True Then
                        Bind_HSCodeDescriptionsDataGrid()
                    Else
                        Bind_DescriptionsDataGrid()
                    End If


                End If

                Init_State()
            End If



        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Loads the certificate's stored description lines into the grid. The binding source is
    ''' created once and reused. When the certificate has no description collection, the previous
    ''' binding stays in place, but the columns are still rebuilt. Exceptions go to the caller.
    ''' </summary>
    Private Sub Bind_DescriptionsDataGrid()
        Try
            If mbsItemGridDescriptions Is Nothing Then
                mbsItemGridDescriptions = New BindingSource
            End If
            If mobjCurrentItem IsNot Nothing Then
                If mobjCurrentItem.ItemCertificate.ItemDescriptions IsNot Nothing Then
                    mobjItemGridDescriptions = LoadItemCertificateDescriptions(mobjCurrentItem.ItemCertificate.ItemDescriptions)
                    ' Clearing the source's DataSource before assigning the new list makes the
                    ' grid drop the previous item's rows instead of mixing them with the new ones.
                    mbsItemGridDescriptions.DataSource = Nothing
                    ' New lines come from the navigator's Add: the grid's own new row throws under
                    ' Mono. Only the columns of Create_DescriptionsDataGrid_Columns are shown.
                    dgvItemDescriptions.AllowUserToAddRows = False
                    dgvItemDescriptions.AutoGenerateColumns = False


                    mbsItemGridDescriptions.DataSource = mobjItemGridDescriptions
                    ' The grid's DataSource is set to Nothing and back so that the grid rebinds to
                    ' the source even though the source object itself is unchanged.
                    dgvItemDescriptions.DataSource = Nothing
                    dgvItemDescriptions.DataSource = mbsItemGridDescriptions
                    ' Pointing the navigator at the same source makes its add and delete buttons
                    ' act on the rows shown in the grid.
                    bnItemDescriptions.BindingSource = mbsItemGridDescriptions
                End If

            End If
            ' Runs after every bind, whether or not a list was bound, because the column set is
            ' cleared and rebuilt from scratch each time.
            Create_DescriptionsDataGrid_Columns()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Builds the grid's columns by hand. Only Description is visible; the other columns are bound
    ''' to the row's other properties but hidden. Each column's Name equals its DataPropertyName,
    ''' and "Description" is the name that the validating handler and CheckItemCertDescription look
    ''' up.
    ''' </summary>
    Private Sub Create_DescriptionsDataGrid_Columns()
        Try
            dgvItemDescriptions.Refresh()
            ' Clearing first is required because this runs on every bind. Without it, each rebind
            ' would append another full set of columns.
            dgvItemDescriptions.Columns.Clear()

            'Create columns manually
            Dim txb10 As New DataGridViewTextBoxColumn()
            txb10.DataPropertyName = "Description"
            txb10.HeaderText = "Description"
            txb10.Name = "Description"
            ' 35 matches the line width used elsewhere: the key-press handler's limit on selected
            ' rows and the wrap width passed to WrapText.
            txb10.MaxInputLength = 35
            txb10.Width = 600
            Me.dgvItemDescriptions.Columns.Add(txb10)

            Dim txb50 As New DataGridViewTextBoxColumn()
            txb50.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            txb50.Width = 270
            txb50.DataPropertyName = "JobNumber"
            txb50.HeaderText = "Job Number"
            txb50.Name = "JobNumber"
            txb50.MaxInputLength = 12
            txb50.Visible = False
            Me.dgvItemDescriptions.Columns.Add(txb50)


            Dim txb51 As New DataGridViewTextBoxColumn()
            txb51.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            txb51.Width = 270
            txb51.DataPropertyName = "CRNumber"
            txb51.HeaderText = "CR Number"
            txb51.Name = "CRNumber"
            txb51.MaxInputLength = 20
            txb51.Visible = False
            Me.dgvItemDescriptions.Columns.Add(txb51)

            Dim txb53 As New DataGridViewTextBoxColumn()
            txb53.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            txb53.Width = 270
            txb53.DataPropertyName = "UserID"
            txb53.HeaderText = "User ID"
            txb53.Name = "UserID"
            txb53.MaxInputLength = 18
            txb53.Visible = False
            Me.dgvItemDescriptions.Columns.Add(txb53)

            Dim txb54 As New DataGridViewTextBoxColumn()
            txb54.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            txb54.Width = 270
            txb54.DataPropertyName = "ItemNumber"
            txb54.HeaderText = "Item Number"
            txb54.Name = "ItemNumber"
            ' The input limits on hidden columns only take effect if those columns are shown,
            ' since users cannot type into invisible cells.
            txb54.MaxInputLength = 2
            txb54.Visible = False
            Me.dgvItemDescriptions.Columns.Add(txb54)

            Dim txb56 As New DataGridViewTextBoxColumn()
            txb56.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            txb56.Width = 270
            txb56.DataPropertyName = "DescriptionType"
            txb56.HeaderText = "Description Type"
            txb56.Name = "DescriptionType"
            txb56.MaxInputLength = 3
            txb56.Visible = False
            Me.dgvItemDescriptions.Columns.Add(txb56)

            Dim txb57 As New DataGridViewTextBoxColumn()
            txb57.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            txb57.Width = 270
            txb57.DataPropertyName = "SequenceNumber"
            txb57.HeaderText = "Sequence Number"
            txb57.Name = "SequenceNumber"
            txb57.MaxInputLength = 2
            txb57.Visible = False
            Me.dgvItemDescriptions.Columns.Add(txb57)

            Dim chkB41 As New DataGridViewCheckBoxColumn()
            chkB41.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            chkB41.Width = 270
            chkB41.DataPropertyName = "CompleteIndicator"
            chkB41.HeaderText = "Complete Indicator"
            chkB41.Name = "CompleteIndicator"
            chkB41.Visible = False
            Me.dgvItemDescriptions.Columns.Add(chkB41)

            Dim txb59 As New DataGridViewTextBoxColumn()
            txb59.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            txb59.Width = 270
            txb59.DataPropertyName = "TaskID"
            txb59.HeaderText = "Task ID"
            txb59.Name = "TaskID"
            txb59.MaxInputLength = 10
            txb59.Visible = False
            Me.dgvItemDescriptions.Columns.Add(txb59)

            Dim txb60 As New DataGridViewTextBoxColumn()
            txb60.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            txb60.Width = 270
            txb60.DataPropertyName = "TimeStamp"
            txb60.HeaderText = "Time Stamp"
            txb60.Name = "TimeStamp"
            txb60.MaxInputLength = 10
            txb60.Visible = False
            Me.dgvItemDescriptions.Columns.Add(txb60)

            Dim txb58 As New DataGridViewTextBoxColumn()
            txb58.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            txb58.Width = 270
            txb58.DataPropertyName = "Key"
            txb58.HeaderText = "Key"
            txb58.Name = "Key"
            txb58.Visible = False
            Me.dgvItemDescriptions.Columns.Add(txb58)

            Dim chkC54 As New DataGridViewCheckBoxColumn()
            chkC54.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            chkC54.Width = 270
            chkC54.DataPropertyName = "IsDirty"
            chkC54.HeaderText = "Is Dirty"
            chkC54.Name = "IsDirty"
            chkC54.Visible = False
            Me.dgvItemDescriptions.Columns.Add(chkC54)

            Dim chkC55 As New DataGridViewCheckBoxColumn()
            chkC55.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            chkC55.Width = 270
            chkC55.DataPropertyName = "IsValid"
            chkC55.HeaderText = "Is Valid"
            chkC55.Name = "IsValid"
            chkC55.Visible = False
            Me.dgvItemDescriptions.Columns.Add(chkC55)

            'Modify column that is mandatory and/or not enterable for users
            Field.ChangeState(dgvItemDescriptions, True, "Mandatory")
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Flattens the certificate's description records into grid rows. Each record has five text
    ''' fields. Every field that is not Nothing and not blank after trimming becomes one trimmed row
    ''' of type "CDS". That row carries the header's JobNumber, CRNumber and UserID, with the item's
    ''' SequenceNumber as ItemNumber. Records that are Nothing are skipped. The new list is stored
    ''' in mobjItemGridDescriptions and also returned, so callers that assign the result assign the
    ''' same instance back. Exceptions pass to the caller.
    ''' </summary>
    Private Function LoadItemCertificateDescriptions(ByVal objItemDescriptions As ItemCertificateDescriptions) As ItemGridDescriptions
            Dim intCountDescriptions As Integer = 0
            Dim intI As Integer = 0
            Dim intJ As Integer = 0
            Dim intK As Integer = 0
            Dim intDescripionQty As Integer = 0
            Dim intCounter As Integer = 0
            Dim objItemGridDescription As ItemGridDescription

        Try
            ' The list itself is keyed from the current item's JobNumber, CRNumber and UserID,
            ' whereas each row's keys come from mobjHeader. Both must therefore be set before
            ' loading.
            mobjItemGridDescriptions = New ItemGridDescriptions(mobjCurrentItem.JobNumber, _
                                                                mobjCurrentItem.CRNumber, _
                                                                mobjCurrentItem.UserID, _
                                                                mobjCurrentItem.SequenceNumber, _
                                                                "CDS", _
                                                                True)

            If objItemDescriptions.Count > 0 Then
                For intCounter = 1 To objItemDescriptions.Count
                    ' The row count is taken once per record, so fields are numbered by their
                    ' position rather than by rows added. If the first record has fields 1 and 3
                    ' filled, its rows get 1 and 3. A second record then starts from count 2, so
                    ' its first field gets 3. dgvItemDescriptions_RowPostPaint later renumbers
                    ' these 1, 2, 3 by grid position as rows are painted.
                    intCountDescriptions = mobjItemGridDescriptions.Count
                    If Not IsNothing(objItemDescriptions(intCounter - 1)) Then

                        If Not objItemDescriptions(intCounter - 1).Description1 Is Nothing AndAlso Len(objItemDescriptions(intCounter - 1).Description1.Trim()) <> 0 Then

                            objItemGridDescription = New ItemGridDescription
                            objItemGridDescription.JobNumber = mobjHeader.JobNumber
                            objItemGridDescription.CRNumber = mobjHeader.CRNumber
                            objItemGridDescription.UserID = mobjHeader.UserID
                            objItemGridDescription.ItemNumber = mobjCurrentItem.SequenceNumber
                            objItemGridDescription.SequenceNumber = intCountDescriptions + 1
                            objItemGridDescription.Description = objItemDescriptions(intCounter - 1).Description1.Trim()
                            objItemGridDescription.DescriptionType = "CDS"
                            mobjItemGridDescriptions.Add(objItemGridDescription)
                            objItemGridDescription = Nothing
                        End If

                        If Not objItemDescriptions(intCounter - 1).Description2 Is Nothing AndAlso Len(objItemDescriptions(intCounter - 1).Description2.Trim()) <> 0 Then

                            objItemGridDescription = New ItemGridDescription
                            objItemGridDescription.JobNumber = mobjHeader.JobNumber
                            objItemGridDescription.CRNumber = mobjHeader.CRNumber
                            objItemGridDescription.UserID = mobjHeader.UserID
                            objItemGridDescription.ItemNumber = mobjCurrentItem.SequenceNumber
                            objItemGridDescription.SequenceNumber = intCountDescriptions + 2
                            objItemGridDescription.Description = objItemDescriptions(intCounter - 1).Description2.Trim()
                            objItemGridDescription.DescriptionType = "CDS"
                            mobjItemGridDescriptions.Add(objItemGridDescription)
                            objItemGridDescription = Nothing
                        End If

                        If Not objItemDescriptions(intCounter - 1).Description3 Is Nothing AndAlso Len(objItemDescriptions(intCounter - 1).Description3.Trim()) <> 0 Then

                            objItemGridDescription = New ItemGridDescription
                            objItemGridDescription.JobNumber = mobjHeader.JobNumber
                            objItemGridDescription.CRNumber = mobjHeader.CRNumber
                            objItemGridDescription.UserID = mobjHeader.UserID
                            objItemGridDescription.ItemNumber = mobjCurrentItem.SequenceNumber
                            objItemGridDescription.SequenceNumber = intCountDescriptions + 3
                            objItemGridDescription.Description = objItemDescriptions(intCounter - 1).Description3.Trim()
                            objItemGridDescription.DescriptionType = "CDS"
                            mobjItemGridDescriptions.Add(objItemGridDescription)
                            objItemGridDescription = Nothing
                        End If

                        If Not objItemDescriptions(intCounter - 1).Description4 Is Nothing AndAlso Len(objItemDescriptions(intCounter - 1).Description4.Trim()) <> 0 Then

                            objItemGridDescription = New ItemGridDescription
                            objItemGridDescription.JobNumber = mobjHeader.JobNumber
                            objItemGridDescription.CRNumber = mobjHeader.CRNumber
                            objItemGridDescription.UserID = mobjHeader.UserID
                            objItemGridDescription.ItemNumber = mobjCurrentItem.SequenceNumber
                            objItemGridDescription.SequenceNumber = intCountDescriptions + 4
                            objItemGridDescription.Description = objItemDescriptions(intCounter - 1).Description4.Trim()
                            objItemGridDescription.DescriptionType = "CDS"
                            mobjItemGridDescriptions.Add(objItemGridDescription)
                            objItemGridDescription = Nothing
                        End If

                        If Not objItemDescriptions(intCounter - 1).Description5 Is Nothing AndAlso Len(objItemDescriptions(intCounter - 1).Description5.Trim()) <> 0 Then

                            objItemGridDescription = New ItemGridDescription
                            objItemGridDescription.JobNumber = mobjHeader.JobNumber
                            objItemGridDescription.CRNumber = mobjHeader.CRNumber
                            objItemGridDescription.UserID = mobjHeader.UserID
                            objItemGridDescription.ItemNumber = mobjCurrentItem.SequenceNumber
                            objItemGridDescription.SequenceNumber = intCountDescriptions + 5
                            objItemGridDescription.Description = objItemDescriptions(intCounter - 1).Description5.Trim()
                            objItemGridDescription.DescriptionType = "CDS"
                            mobjItemGridDescriptions.Add(objItemGridDescription)
                            objItemGridDescription = Nothing
                        End If
                    End If
                Next intCounter
            End If
        Catch ex As Exception
            Throw ex
        Finally
            intCounter = 0
            intI = 0
            intJ = 0
            intK = 0
            intDescripionQty = 0
            intCountDescriptions = 0
            objItemGridDescription = Nothing
        End Try

        ' Returns the field, which stays the list the caller then binds.
        Return mobjItemGridDescriptions
    End Function
    Private Sub ClearItemCertificateDescriptions()
        Try
            If mobjItemGridDescriptions IsNot Nothing Then
                dgvItemDescriptions.Rows.Clear()
                mobjItemGridDescriptions.Clear()
                mbsItemGridDescriptions.ResetBindings(False)
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reloads the grid from the certificate's stored lines, whatever the item's indicator says.
    ''' mbsItemGridDescriptions must already exist from an earlier bind, because the first statement
    ''' uses it directly. Any exception here is swallowed and ends the refresh without a message.
    ''' When the certificate has no lines, the grid stays bound to an empty source.
    ''' </summary>
    Public Sub Refresh_ItemDescription_DataSource()
        Try

            ' Detaching the list first means the grid ends up empty when the certificate has no
            ' descriptions, instead of keeping the previous rows.
            mbsItemGridDescriptions.DataSource = Nothing
            dgvItemDescriptions.DataSource = mbsItemGridDescriptions
            If mobjCurrentItem.ItemCertificate.ItemDescriptions IsNot Nothing Then
                If mobjCurrentItem.ItemCertificate.ItemDescriptions.Count = 0 Then
                Else
                    mobjItemGridDescriptions = LoadItemCertificateDescriptions(mobjCurrentItem.ItemCertificate.ItemDescriptions)
                    mbsItemGridDescriptions.DataSource = mobjItemGridDescriptions
                    dgvItemDescriptions.DataSource = mbsItemGridDescriptions
                End If
            End If

            Create_DescriptionsDataGrid_Columns()
        Catch

        End Try
    End Sub
#End Region

#Region " Events and Function for Item Descriptions for ItemCertificateDescriptions "

    ''' <summary>
    ''' Copies the grid's rows back into the current item's certificate whenever the grid finishes
    ''' validating. The list is read back from the binding source's DataSource, so it is whichever
    ''' list was bound last. With no items or no current item, a reminder appears instead. Any
    ''' exception is swallowed, including the one raised when no items source has been set.
    ''' </summary>
    Private Sub dgvItemDescriptions_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvItemDescriptions.Validated
        Try
            If mbsItems.Count <> 0 Then
                If mobjCurrentItem IsNot Nothing Then

                    mobjItemGridDescriptions = DirectCast(mbsItemGridDescriptions.DataSource, ItemGridDescriptions)
                    ' Count is converted to Boolean here: any non-zero count, such as 4, is True
                    ' and 0 is False. An empty grid therefore leaves the stored lines as they
                    ' were.
                    If mobjItemGridDescriptions.Count Then
                        mobjCurrentItem.ItemCertificate.ItemDescriptions.Clear()
                        mobjCurrentItem.ItemCertificate.ItemDescriptions.FillDescription(mobjItemGridDescriptions, "CDS")
                        ' Commits the pending edit of the current item in the host's list after
                        ' its certificate lines have been replaced.
                        mbsItems.EndEdit()
                    End If
                Else
                    MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data : ItemCertificateDescriptions", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data : ItemCertificateDescriptions", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As System.Exception
        End Try
    End Sub


    ''' <summary>
    ''' Runs as each row is drawn. First it stamps the bound entry: SequenceNumber becomes the row's
    ''' position plus one, and the entry receives the header keys, the item's SequenceNumber and
    ''' type "CDS". Rows added through the navigator, or shifted by a deletion, get these values
    ''' once painted. Then it draws the row number into the row header. Row index 0 gets
    ''' SequenceNumber 1 and the label "1".
    ''' </summary>
    Private Sub dgvItemDescriptions_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvItemDescriptions.RowPostPaint
        If mbsItemGridDescriptions IsNot Nothing Then
            ' Stops indexes past the end of the list from being read. The entry at a valid index
            ' is remembered in mobjCurrentItemGridDescription for the key and validating handlers.
            If mbsItemGridDescriptions.Count > e.RowIndex Then

                If mbsItemGridDescriptions(e.RowIndex) Is Nothing Then
                Else
                    ' The entry is fetched through the binding source by the painted row's index.
                    ' That matches the grid order because the grid is bound to this source.
                    mobjCurrentItemGridDescription = CType(mbsItemGridDescriptions(e.RowIndex), ItemGridDescription)
                    mobjCurrentItemGridDescription.SequenceNumber = e.RowIndex + 1
                End If
                mobjCurrentItemGridDescription.ItemNumber = mobjCurrentItem.SequenceNumber
                mobjCurrentItemGridDescription.JobNumber = mobjHeader.JobNumber
                mobjCurrentItemGridDescription.CRNumber = mobjHeader.CRNumber
                mobjCurrentItemGridDescription.UserID = mobjHeader.UserID
                mobjCurrentItemGridDescription.DescriptionType = "CDS"

            End If
        End If
        ' The brush uses the row header's text colour and is disposed by Using after each row. The
        ' font falls back to the grid's own font when the row style has none. The label sits 20
        ' pixels right of and 4 pixels below the row's top-left corner.
        Using brush As SolidBrush = New SolidBrush(dgvItemDescriptions.RowHeadersDefaultCellStyle.ForeColor)
            e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), brush, CSng(e.RowBounds.Location.X + 20), CSng(e.RowBounds.Location.Y + 4))
        End Using
    End Sub


    ''' <summary>
    ''' Handling this event keeps the grid from showing its default data-error dialog; the error is
    ''' not reported anywhere.
    ''' </summary>
    Private Sub dgvItemDescriptions_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvItemDescriptions.DataError
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Upper-cases everything typed into text cells and attaches dgvItemDescriptions_KeyPress to
    ''' the editing text box, since keys typed into a cell editor go to that box rather than to the
    ''' grid. The grid reuses the same editing control from cell to cell, so the handler is removed
    ''' before being added. Without that, each edit would add another subscription and the handler
    ''' would run several times per key. Exceptions are swallowed.
    ''' </summary>
    Private Sub dgvItemDescriptions_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvItemDescriptions.EditingControlShowing
        Dim objType As Type = CType(e.Control.GetType(), Type)
        Try
            ' The lower-cased full type name matched here and the short name checked below both
            ' select the same editor type; other editor types are left unchanged.
            Select Case objType.FullName.ToLower()
                Case "system.windows.forms.datagridviewtextboxeditingcontrol"
                    CType(e.Control, TextBox).CharacterCasing = CharacterCasing.Upper
                Case Else
            End Select
            If e.Control.GetType().[Name].ToString() = "DataGridViewTextBoxEditingControl" Then
                dgvItemDescTxtBox = DirectCast(e.Control, DataGridViewTextBoxEditingControl)
                RemoveHandler dgvItemDescTxtBox.KeyPress, AddressOf dgvItemDescriptions_KeyPress
                AddHandler dgvItemDescTxtBox.KeyPress, AddressOf dgvItemDescriptions_KeyPress
            End If
            objType = Nothing
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Runs for keys pressed in the grid and, once the editing-control handler has wired it, in the
    ''' cell editor. Nothing happens until a bound row has been painted. Rows 6, 11, 16 and so on up
    ''' to 46, every fifth row from the sixth, are held to 35 characters. When the editor already
    ''' holds 35 or more, any key other than Backspace is rejected with a beep. On row 11, a letter
    ''' typed after 35 characters does nothing, while Backspace still deletes.
    ''' </summary>
    Private Sub dgvItemDescriptions_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dgvItemDescriptions.KeyPress
        If mobjCurrentItemGridDescription IsNot Nothing Then
            ' The position comes from the grid's current row and is one-based, so row index 5
            ' matches case 6.
            Select Case dgvItemDescriptions.CurrentRow.Index + 1
                Case 6, 11, 16, 21, 26, 31, 36, 41, 46
                    Dim maxlength As Integer = 35
                    CType(dgvItemDescriptions.Columns("Description"), DataGridViewTextBoxColumn).MaxInputLength = maxlength
                    If dgvItemDescTxtBox.Text IsNot Nothing Then
                        Dim txt As String = dgvItemDescTxtBox.Text
                        If txt.Length >= maxlength AndAlso Not e.KeyChar = ChrW(Keys.Back) Then
                            e.Handled = True
                            Beep()
                        End If
                    End If
            End Select

            ' After a row has been painted, a key press in any row clears the item's indicator and
            ' unticks the box. The next bind then loads the certificate's stored lines rather than
            ' lines derived from the item's own descriptions.
            If mobjCurrentItem IsNot Nothing AndAlso mobjCurrentItem.ItemCertficateCDSIndicator Then
                mobjCurrentItem.ItemCertficateCDSIndicator = False
                cbxHSDescription.Checked = mobjCurrentItem.ItemCertficateCDSIndicator
            End If

        End If
    End Sub

    ''' <summary>
    ''' Fires each time focus leaves a row. Once the grid holds more than 50 rows, it turns off the
    ''' grid's own new row and shows the limit message again on every row change.
    ''' </summary>
    Private Sub dgvItemDescriptions_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvItemDescriptions.RowLeave
        If dgvItemDescriptions.Rows.Count > 50 Then
            dgvItemDescriptions.AllowUserToAddRows = False
            MessageBox.Show("Maximum records (50) reached.", "ItemCertificateDescriptions", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Validates each cell as it loses focus, edited or not. The check applies to Description cells
    ''' on rows 6, 11, 16 and so on up to 46, once a bound row has been painted. A value that is
    ''' blank after trimming is refused: the message names the one-based row, CancelEdit restores
    ''' the cell's previous text, and e.Cancel keeps focus on the cell. Other rows are not checked
    ''' here. Exceptions are swallowed.
    ''' </summary>
    Private Sub dgvItemDescriptions_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvItemDescriptions.CellValidating
        Try
            If dgvItemDescriptions.Columns(e.ColumnIndex).Name = "Description" Then
                'Validate if there are blank description lines entered by user
                If mobjCurrentItemGridDescription IsNot Nothing Then
                    Dim row As Integer = dgvItemDescriptions.CurrentRow.Index + 1
                    Select Case row
                        Case 6, 11, 16, 21, 26, 31, 36, 41, 46
                            If e.FormattedValue IsNot Nothing AndAlso String.IsNullOrEmpty(e.FormattedValue.ToString().Trim()) Then
                                MessageBox.Show("Description Line " & row & " cannot be empty!. Please enter value/Delete row to continue...", "ItemCertificateDescriptions", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                dgvItemDescriptions.CancelEdit()
                                e.Cancel = True
                            End If
                        Case Else
                    End Select

                End If
            End If
            ' This runs for cells in any column, edited or not. Simply moving through the grid
            ' therefore clears the item's indicator and unticks the box, just as typing does.
            If mobjCurrentItem IsNot Nothing Then
                mobjCurrentItem.ItemCertficateCDSIndicator = False
                cbxHSDescription.Checked = mobjCurrentItem.ItemCertficateCDSIndicator
            End If


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs on mouse-down on the navigator's add button. At 50 or more rows, it turns off the
    ''' grid's own new row and shows the limit message. Whenever a current item exists, its
    ''' indicator is cleared and the box unticked.
    ''' </summary>
    Private Sub BindingNavigatorAddNewItem_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BindingNavigatorAddNewItem.MouseDown
        If dgvItemDescriptions.Rows.Count >= 50 Then
            dgvItemDescriptions.AllowUserToAddRows = False
            MessageBox.Show("Maximum records (50) reached.", "Item Certificate Description", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        If mobjCurrentItem IsNot Nothing Then
            mobjCurrentItem.ItemCertficateCDSIndicator = False
            cbxHSDescription.Checked = mobjCurrentItem.ItemCertficateCDSIndicator
        End If
    End Sub

    ''' <summary>
    ''' The navigator's DeleteItem is set to Nothing in the designer, so this handler alone removes
    ''' rows; wiring both would remove two rows per click. After removal, BeginEdit and EndEdit on
    ''' the new current cell run its validation.
    ''' </summary>
    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click
            Try
                If mbsItemGridDescriptions IsNot Nothing Then
                    If mbsItemGridDescriptions.Count <> 0 Then
                        ' RemoveCurrent drops the entry at the navigator's position from the bound
                        ' list only. The certificate's stored lines change later, when the
                        ' Validated handler writes a non-empty list back. Removing the last
                        ' remaining row therefore leaves the stored lines untouched by that
                        ' handler.
                        mbsItemGridDescriptions.RemoveCurrent()
                        mbsItemGridDescriptions.EndEdit()

                        If mbsItemGridDescriptions.Count <> 0 Then
                            'Validate 
                            Me.dgvItemDescriptions.BeginEdit(True)
                            Me.dgvItemDescriptions.EndEdit()
                            Me.dgvItemDescriptions.Refresh()
                        End If

                        ' A deletion also clears the item's indicator and unticks the box. When
                        ' mobjCurrentItem is Nothing this step raises an exception, which the
                        ' Catch below reports and logs.
                        mobjCurrentItem.ItemCertficateCDSIndicator = False
                        cbxHSDescription.Checked = mobjCurrentItem.ItemCertficateCDSIndicator
                    End If
                End If
            Catch ex As Exception
                ' The user sees the exception message. The error goes to the prompt-free exception
                ' log only when the current user is in the built-in Administrator role, and it is
                ' always written to the error database.
                MessageBox.Show("TradEConnect Error at BindingNavigatorDeleteItem: " & ex.Message & ". Error has been logged", "Item Certificate Description")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
    End Sub

    ''' <summary>
    ''' Empties all description lines after a Yes/No confirmation; an empty grid skips the question,
    ''' and No returns with nothing changed. It then clears the grid's rows and the certificate's
    ''' stored lines, has the binding source reread its list, and clears the indicator. An exception
    ''' at any step stops the remaining steps and is reported and logged as in the single delete.
    ''' </summary>
    Private Sub BindingNavigatorDeleteAllItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteAllItem.Click
        Try
            If mbsItemGridDescriptions IsNot Nothing Then
                If mbsItemGridDescriptions.Count <> 0 Then
                    If MessageBox.Show("Are you sure you want to delele all Description(s).?", "Delete Description(s)", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
                    dgvItemDescriptions.Rows.Clear()
                    mobjCurrentItem.ItemCertificate.ItemDescriptions.Clear()
                    If Not IsNothing(mbsItemGridDescriptions) Then
                        ' ResetBindings(False) makes bound controls reread every row while
                        ' signalling that the list's shape is unchanged.
                        mbsItemGridDescriptions.ResetBindings(False)
                    End If
                    mobjCurrentItem.ItemCertficateCDSIndicator = False
                    cbxHSDescription.Checked = mobjCurrentItem.ItemCertficateCDSIndicator

                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at BindingNavigatorDeleteAllItem: " & ex.Message & ". Error has been logged", "Item Certificate Description")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Ticking the box loads lines derived from the item's own descriptions into the grid and sets
    ''' the item's indicator. Unticking only clears the indicator and leaves the grid as it is. In
    ''' both cases the Validated handler is called directly and the item edit is committed. Ticking
    ''' therefore copies the item's descriptions into the certificate's stored lines whenever the
    ''' loaded list is non-empty. With no current item or no items, a reminder appears and the box
    ''' is unticked.
    ''' </summary>
    Private Sub cbxHSDescription_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxHSDescription.Click
        Dim llobjButton As CalnoRixCheckBox

        ' The sender is the box itself, and its Checked value is taken as the state the click left
        ' it in.
        llobjButton = CType(sender, CalnoRixCheckBox)
        Try
            If mobjCurrentItem IsNot Nothing Then
                If mbsItems.Count <> 0 Then
                    If llobjButton.Checked Then
                        Bind_HSCodeDescriptionsDataGrid()
                        cbxHSDescription.Checked = True
                        mobjCurrentItem.ItemCertficateCDSIndicator = True
                    Else
                        cbxHSDescription.Checked = False
                        mobjCurrentItem.ItemCertficateCDSIndicator = False
                    End If
                    ' Calling the Validated handler directly pushes the freshly loaded rows into
                    ' the certificate without waiting for the grid to lose focus; an empty list
                    ' writes nothing.
                    dgvItemDescriptions_Validated(dgvItemDescriptions, EventArgs.Empty)
                    mbsItems.EndEdit()
                Else
                    MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data : Use HSDecriptions", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    cbxHSDescription.Checked = False
                End If
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data : Use HSDecriptions", MessageBoxButtons.OK, MessageBoxIcon.Information)
                cbxHSDescription.Checked = False
            End If
        Catch ex As Exception
            MessageBox.Show("Use HSDescription: " & ex.Message & ". Error has been logged", "Item Certificate Description")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Loads lines derived from the item's own ItemDescriptions rather than the certificate's
    ''' collection. Binding then follows Bind_DescriptionsDataGrid step for step. The columns are
    ''' rebuilt even when the item has no description collection. Unlike in that method, exceptions
    ''' here are swallowed.
    ''' </summary>
    Private Sub Bind_HSCodeDescriptionsDataGrid()
        Try
            If mbsItemGridDescriptions Is Nothing Then
                mbsItemGridDescriptions = New BindingSource
            End If
            If mobjCurrentItem IsNot Nothing Then
                If mobjCurrentItem.ItemDescriptions IsNot Nothing Then
                    ' A record with a 40-character field makes CheckDescription35Length return
                    ' True, so every record's text is joined and re-wrapped into 35-character
                    ' lines. If every field has 35 characters or fewer, each non-blank field stays
                    ' its own line. CheckDescription35Length also replaces
                    ' mobjItemGridDescriptions, so one of the loaders must run after it.
                    If CheckDescription35Length(mobjCurrentItem.ItemDescriptions) = True Then
                        mobjItemGridDescriptions = LoadHSCodeDescriptions35Char(mobjCurrentItem.ItemDescriptions)
                    Else
                        mobjItemGridDescriptions = LoadHSCodeDescriptions(mobjCurrentItem.ItemDescriptions)
                    End If
                    mbsItemGridDescriptions.DataSource = Nothing
                    dgvItemDescriptions.AllowUserToAddRows = False
                    dgvItemDescriptions.AutoGenerateColumns = False


                    mbsItemGridDescriptions.DataSource = mobjItemGridDescriptions
                    dgvItemDescriptions.DataSource = Nothing
                    dgvItemDescriptions.DataSource = mbsItemGridDescriptions
                    bnItemDescriptions.BindingSource = mbsItemGridDescriptions
                End If

            End If
            Create_DescriptionsDataGrid_Columns()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Turns the item's description records, eleven text fields each, into one grid row per
    ''' non-blank field. Each row is trimmed, typed "CDS" and stamped with the header keys and the
    ''' item's SequenceNumber. Fields 2 to 5 are read only when field 1 is not blank, and fields 7
    ''' to 11 only when field 6 is not blank. A record that is Nothing, or whose Description1 is
    ''' Nothing, contributes no rows. Exceptions are swallowed, and the rows added so far are
    ''' returned.
    ''' </summary>
    Private Function LoadHSCodeDescriptions(ByVal objItemDescriptions As ItemDescriptions) As ItemGridDescriptions
        Dim intCountDescriptions As Integer = 0
        Dim intI As Integer = 0
        Dim intJ As Integer = 0
        Dim intK As Integer = 0
        Dim intDescripionQty As Integer = 0
        Dim intCounter As Integer = 0
        Dim objItemGridDescription As ItemGridDescription
        Try
            mobjItemGridDescriptions = New ItemGridDescriptions(mobjCurrentItem.JobNumber, _
                                                                mobjCurrentItem.CRNumber, _
                                                                mobjCurrentItem.UserID, _
                                                                mobjCurrentItem.SequenceNumber, _
                                                                "GDS", _
                                                                True)

            mobjItemGridDescriptions.Clear()
            dgvItemDescriptions.Rows.Clear()

            If objItemDescriptions.Count > 0 Then
                For intCounter = 1 To objItemDescriptions.Count
                    ' As in LoadItemCertificateDescriptions, the count is taken once per record,
                    ' so numbering follows field positions: fields 1 and 3 filled in the first
                    ' record give 1 and 3. Painting later renumbers the rows by position.
                    intCountDescriptions = mobjItemGridDescriptions.Count
                    If Not IsNothing(objItemDescriptions.Item(intCounter - 1)) AndAlso Not objItemDescriptions.Item(intCounter - 1).Description1 Is Nothing Then
                        If Len(objItemDescriptions(intCounter - 1).Description1.Trim()) <> 0 Then
                            objItemGridDescription = New ItemGridDescription

                            objItemGridDescription.JobNumber = mobjHeader.JobNumber
                            objItemGridDescription.CRNumber = mobjHeader.CRNumber
                            objItemGridDescription.UserID = mobjHeader.UserID
                            objItemGridDescription.ItemNumber = mobjCurrentItem.SequenceNumber
                            objItemGridDescription.SequenceNumber = intCountDescriptions + 1
                            objItemGridDescription.Description = objItemDescriptions(intCounter - 1).Description1.Trim
                            objItemGridDescription.DescriptionType = "CDS"
                            mobjItemGridDescriptions.Add(objItemGridDescription)
                            objItemGridDescription = Nothing
                            If Not objItemDescriptions(intCounter - 1).Description2 Is Nothing AndAlso Len(objItemDescriptions(intCounter - 1).Description2.Trim) <> 0 Then

                                objItemGridDescription = New ItemGridDescription
                                objItemGridDescription.JobNumber = mobjHeader.JobNumber
                                objItemGridDescription.CRNumber = mobjHeader.CRNumber
                                objItemGridDescription.UserID = mobjHeader.UserID
                                objItemGridDescription.ItemNumber = mobjCurrentItem.SequenceNumber
                                objItemGridDescription.SequenceNumber = intCountDescriptions + 2
                                objItemGridDescription.Description = objItemDescriptions(intCounter - 1).Description2.Trim
                                objItemGridDescription.DescriptionType = "CDS"
                                mobjItemGridDescriptions.Add(objItemGridDescription)
                                objItemGridDescription = Nothing
                            End If

                            If Not objItemDescriptions(intCounter - 1).Description3 Is Nothing AndAlso Len(objItemDescriptions(intCounter - 1).Description3.Trim) <> 0 Then

                                objItemGridDescription = New ItemGridDescription
                                objItemGridDescription.JobNumber = mobjHeader.JobNumber
                                objItemGridDescription.CRNumber = mobjHeader.CRNumber
                                objItemGridDescription.UserID = mobjHeader.UserID
                                objItemGridDescription.ItemNumber = mobjCurrentItem.SequenceNumber
                                objItemGridDescription.SequenceNumber = intCountDescriptions + 3
                                objItemGridDescription.Description = objItemDescriptions(intCounter - 1).Description3.Trim
                                objItemGridDescription.DescriptionType = "CDS"
                                mobjItemGridDescriptions.Add(objItemGridDescription)
                                objItemGridDescription = Nothing
                            End If

                            If Not objItemDescriptions(intCounter - 1).Description4 Is Nothing AndAlso Len(objItemDescriptions(intCounter - 1).Description4.Trim) <> 0 Then

                                objItemGridDescription = New ItemGridDescription
                                objItemGridDescription.JobNumber = mobjHeader.JobNumber
                                objItemGridDescription.CRNumber = mobjHeader.CRNumber
                                objItemGridDescription.UserID = mobjHeader.UserID
                                objItemGridDescription.ItemNumber = mobjCurrentItem.SequenceNumber
                                objItemGridDescription.SequenceNumber = intCountDescriptions + 4
                                objItemGridDescription.Description = objItemDescriptions(intCounter - 1).Description4.Trim
                                objItemGridDescription.DescriptionType = "CDS"
                                mobjItemGridDescriptions.Add(objItemGridDescription)
                                objItemGridDescription = Nothing
                            End If

                            If Not objItemDescriptions(intCounter - 1).Description5 Is Nothing AndAlso Len(objItemDescriptions(intCounter - 1).Description5.Trim) <> 0 Then

                                objItemGridDescription = New ItemGridDescription
                                objItemGridDescription.JobNumber = mobjHeader.JobNumber
                                objItemGridDescription.CRNumber = mobjHeader.CRNumber
                                objItemGridDescription.UserID = mobjHeader.UserID
                                objItemGridDescription.ItemNumber = mobjCurrentItem.SequenceNumber
                                objItemGridDescription.SequenceNumber = intCountDescriptions + 5
                                objItemGridDescription.Description = objItemDescriptions(intCounter - 1).Description5.Trim

                                objItemGridDescription.DescriptionType = "CDS"
                                mobjItemGridDescriptions.Add(objItemGridDescription)
                                objItemGridDescription = Nothing
                            End If
                        End If

                        ' This group is nested only in the record's Nothing checks, not in field
                        ' 1's blank test, so a record whose Description1 is blank can still
                        ' contribute fields 6 to 11.
                        If Not objItemDescriptions(intCounter - 1).Description6 Is Nothing AndAlso Len(objItemDescriptions(intCounter - 1).Description6.Trim) <> 0 Then

                            objItemGridDescription = New ItemGridDescription
                            objItemGridDescription.JobNumber = mobjHeader.JobNumber
                            objItemGridDescription.CRNumber = mobjHeader.CRNumber
                            objItemGridDescription.UserID = mobjHeader.UserID
                            objItemGridDescription.ItemNumber = mobjCurrentItem.SequenceNumber
                            objItemGridDescription.SequenceNumber = intCountDescriptions + 6
                            objItemGridDescription.Description = objItemDescriptions(intCounter - 1).Description6.Trim
                            objItemGridDescription.DescriptionType = "CDS"
                            mobjItemGridDescriptions.Add(objItemGridDescription)
                            objItemGridDescription = Nothing
                            If Not objItemDescriptions(intCounter - 1).Description7 Is Nothing AndAlso Len(objItemDescriptions(intCounter - 1).Description7.Trim) <> 0 Then

                                objItemGridDescription = New ItemGridDescription
                                objItemGridDescription.JobNumber = mobjHeader.JobNumber
                                objItemGridDescription.CRNumber = mobjHeader.CRNumber
                                objItemGridDescription.UserID = mobjHeader.UserID
                                objItemGridDescription.ItemNumber = mobjCurrentItem.SequenceNumber
                                objItemGridDescription.SequenceNumber = intCountDescriptions + 6
                                objItemGridDescription.Description = objItemDescriptions(intCounter - 1).Description7.Trim
                                objItemGridDescription.DescriptionType = "CDS"
                                mobjItemGridDescriptions.Add(objItemGridDescription)
                                objItemGridDescription = Nothing
                            End If
                            If Not objItemDescriptions(intCounter - 1).Description8 Is Nothing AndAlso Len(objItemDescriptions(intCounter - 1).Description8.Trim) <> 0 Then

                                objItemGridDescription = New ItemGridDescription
                                objItemGridDescription.JobNumber = mobjHeader.JobNumber
                                objItemGridDescription.CRNumber = mobjHeader.CRNumber
                                objItemGridDescription.UserID = mobjHeader.UserID
                                objItemGridDescription.ItemNumber = mobjCurrentItem.SequenceNumber
                                objItemGridDescription.SequenceNumber = intCountDescriptions + 6
                                objItemGridDescription.Description = objItemDescriptions(intCounter - 1).Description8.Trim
                                objItemGridDescription.DescriptionType = "CDS"
                                mobjItemGridDescriptions.Add(objItemGridDescription)
                                objItemGridDescription = Nothing
                            End If
                            If Not objItemDescriptions(intCounter - 1).Description9 Is Nothing AndAlso Len(objItemDescriptions(intCounter - 1).Description9.Trim) <> 0 Then

                                objItemGridDescription = New ItemGridDescription
                                objItemGridDescription.JobNumber = mobjHeader.JobNumber
                                objItemGridDescription.CRNumber = mobjHeader.CRNumber
                                objItemGridDescription.UserID = mobjHeader.UserID
                                objItemGridDescription.ItemNumber = mobjCurrentItem.SequenceNumber
                                objItemGridDescription.SequenceNumber = intCountDescriptions + 6
                                objItemGridDescription.Description = objItemDescriptions(intCounter - 1).Description9.Trim
                                objItemGridDescription.DescriptionType = "CDS"
                                mobjItemGridDescriptions.Add(objItemGridDescription)
                                objItemGridDescription = Nothing
                            End If
                            If Not objItemDescriptions(intCounter - 1).Description10 Is Nothing AndAlso Len(objItemDescriptions(intCounter - 1).Description10.Trim) <> 0 Then

                                objItemGridDescription = New ItemGridDescription
                                objItemGridDescription.JobNumber = mobjHeader.JobNumber
                                objItemGridDescription.CRNumber = mobjHeader.CRNumber
                                objItemGridDescription.UserID = mobjHeader.UserID
                                objItemGridDescription.ItemNumber = mobjCurrentItem.SequenceNumber
                                objItemGridDescription.SequenceNumber = intCountDescriptions + 6
                                objItemGridDescription.Description = objItemDescriptions(intCounter - 1).Description10.Trim
                                objItemGridDescription.DescriptionType = "CDS"
                                mobjItemGridDescriptions.Add(objItemGridDescription)
                                objItemGridDescription = Nothing
                            End If
                            If Not objItemDescriptions(intCounter - 1).Description11 Is Nothing AndAlso Len(objItemDescriptions(intCounter - 1).Description11.Trim) <> 0 Then

                                objItemGridDescription = New ItemGridDescription
                                objItemGridDescription.JobNumber = mobjHeader.JobNumber
                                objItemGridDescription.CRNumber = mobjHeader.CRNumber
                                objItemGridDescription.UserID = mobjHeader.UserID
                                objItemGridDescription.ItemNumber = mobjCurrentItem.SequenceNumber
                                objItemGridDescription.SequenceNumber = intCountDescriptions + 6
                                objItemGridDescription.Description = objItemDescriptions(intCounter - 1).Description11.Trim
                                objItemGridDescription.DescriptionType = "CDS"
                                mobjItemGridDescriptions.Add(objItemGridDescription)
                                objItemGridDescription = Nothing
                            End If
                        End If

                    End If
                Next intCounter
            End If
        Catch ex As Exception
        Finally
            intCounter = 0
            intI = 0
            intJ = 0
            intK = 0
            intDescripionQty = 0
            intCountDescriptions = 0
            objItemGridDescription = Nothing
        End Try

        Return mobjItemGridDescriptions
    End Function

    ''' <summary>
    ''' Joins each record's non-blank fields, trimmed and separated by single spaces, into one
    ''' string, gated as in LoadHSCodeDescriptions. WrapText then splits that string into lines of
    ''' about 35 characters, and each non-blank line becomes a "CDS" row. Rows get no header keys or
    ''' ItemNumber here; dgvItemDescriptions_RowPostPaint stamps and renumbers them when painted.
    ''' Exceptions are swallowed, and the rows added so far are returned.
    ''' </summary>
    Private Function LoadHSCodeDescriptions35Char(ByVal objItemDescriptions As ItemDescriptions) As ItemGridDescriptions
        Dim intCountDescriptions As Integer = 0
        Dim intI As Integer = 0
        Dim intJ As Integer = 0
        Dim intK As Integer = 0
        Dim intDescripionQty As Integer = 0
        Dim intCounter As Integer = 0
        Dim objItemGridDescription As ItemGridDescription
        Dim strTemp As String = String.Empty
        Try
            mobjItemGridDescriptions = New ItemGridDescriptions(mobjCurrentItem.JobNumber, _
                                                                mobjCurrentItem.CRNumber, _
                                                                mobjCurrentItem.UserID, _
                                                                mobjCurrentItem.SequenceNumber, _
                                                                "GDS", _
                                                                True)

            mobjItemGridDescriptions.Clear()
            dgvItemDescriptions.Rows.Clear()

            If objItemDescriptions.Count > 0 Then
                For intCounter = 1 To objItemDescriptions.Count
                    intCountDescriptions = mobjItemGridDescriptions.Count
                    strTemp = String.Empty
                    ' Fields 1 to 5 are joined only when Description1 is non-Nothing and
                    ' non-blank. The field 6 group below sits inside the same outer check but
                    ' outside the blank test.
                    If Not IsNothing(objItemDescriptions.Item(intCounter - 1)) AndAlso Not objItemDescriptions.Item(intCounter - 1).Description1 Is Nothing Then
                        If Len(objItemDescriptions(intCounter - 1).Description1.Trim()) <> 0 Then


                            strTemp = objItemDescriptions(intCounter - 1).Description1.Trim

                            If Len(objItemDescriptions(intCounter - 1).Description2.Trim) <> 0 Then
                                strTemp = strTemp & " " & objItemDescriptions(intCounter - 1).Description2.Trim
                            End If
                            If Len(objItemDescriptions(intCounter - 1).Description3.Trim) <> 0 Then
                                strTemp = strTemp & " " & objItemDescriptions(intCounter - 1).Description3.Trim
                            End If
                            If Len(objItemDescriptions(intCounter - 1).Description4.Trim) <> 0 Then
                                strTemp = strTemp & " " & objItemDescriptions(intCounter - 1).Description4.Trim
                            End If

                            If Len(objItemDescriptions(intCounter - 1).Description5.Trim) <> 0 Then
                                strTemp = strTemp & " " & objItemDescriptions(intCounter - 1).Description5.Trim
                            End If

                        End If


                        If Not objItemDescriptions(intCounter - 1).Description6 Is Nothing AndAlso Len(objItemDescriptions(intCounter - 1).Description6.Trim) <> 0 Then
                            strTemp = strTemp & " " & objItemDescriptions(intCounter - 1).Description6.Trim
                            If Len(objItemDescriptions(intCounter - 1).Description7.Trim) <> 0 Then
                                strTemp = strTemp & " " & objItemDescriptions(intCounter - 1).Description7.Trim
                            End If
                            If Len(objItemDescriptions(intCounter - 1).Description8.Trim) <> 0 Then
                                strTemp = strTemp & " " & objItemDescriptions(intCounter - 1).Description8.Trim
                            End If
                            If Len(objItemDescriptions(intCounter - 1).Description9.Trim) <> 0 Then
                                strTemp = strTemp & " " & objItemDescriptions(intCounter - 1).Description9.Trim
                            End If

                            If Len(objItemDescriptions(intCounter - 1).Description10.Trim) <> 0 Then
                                strTemp = strTemp & " " & objItemDescriptions(intCounter - 1).Description10.Trim
                            End If
                            If Len(objItemDescriptions(intCounter - 1).Description11.Trim) <> 0 Then
                                strTemp = strTemp & " " & objItemDescriptions(intCounter - 1).Description11.Trim
                            End If
                        End If

                    End If

                    'wrap text by 35 characters
                    Dim i As Integer = 0
                    Dim wrap As ArrayList
                    ' "ZINC PLATED STEEL HEX BOLTS M8 X 40 PACKED" wraps to "ZINC PLATED STEEL HEX
                    ' BOLTS M8 X " and "40 PACKED ", giving two rows numbered 1 and 2. A record
                    ' with nothing usable leaves strTemp empty; WrapText then returns a single
                    ' space, and the blank check below adds no row.
                    wrap = WrapText(strTemp, 35)
                    If wrap.Count > 0 Then
                        For i = 0 To (wrap.Count - 1)
                            ' Lines made only of spaces, such as WrapText's padding slices, add no
                            ' row.
                            If Len(Strings.Trim(wrap(i).ToString())) <> 0 Then
                                objItemGridDescription = New ItemGridDescription
                                ' Numbering restarts at 1 for each record, so two records give 1,
                                ' 2, 1, 2 until painting renumbers the rows by grid position.
                                objItemGridDescription.SequenceNumber = i + 1

                                objItemGridDescription.Description = wrap(i).ToString
                                objItemGridDescription.DescriptionType = "CDS"

                                mobjItemGridDescriptions.Add(objItemGridDescription)
                                objItemGridDescription = Nothing
                            End If

                        Next
                    End If
                    wrap = Nothing
                Next intCounter
            End If
        Catch ex As Exception
        Finally
            intCounter = 0
            intI = 0
            intJ = 0
            intK = 0
            intDescripionQty = 0
            intCountDescriptions = 0
            objItemGridDescription = Nothing
        End Try

        Return mobjItemGridDescriptions
    End Function

    ''' <summary>
    ''' Returns True as soon as a non-Nothing record has a field of 36 or more characters after
    ''' trimming; a field of exactly 35 does not count. If no field qualifies, execution reaches the
    ''' end and the Boolean default False is returned. False is also the result after any swallowed
    ''' exception. As a side effect, mobjItemGridDescriptions is replaced with a new list keyed by
    ''' the current item.
    ''' </summary>
    Private Function CheckDescription35Length(ByVal objItemDescriptions As ItemDescriptions) As Boolean
        Dim intCountDescriptions As Integer = 0
        Dim intI As Integer = 0
        Try
            mobjItemGridDescriptions = New ItemGridDescriptions(mobjCurrentItem.JobNumber, _
                                                                mobjCurrentItem.CRNumber, _
                                                                mobjCurrentItem.UserID, _
                                                                mobjCurrentItem.SequenceNumber, _
                                                                "GDS", _
                                                                True)



            If objItemDescriptions.Count > 0 Then
                For intI = 1 To objItemDescriptions.Count
                    intCountDescriptions = mobjItemGridDescriptions.Count
                    If objItemDescriptions(intI - 1) IsNot Nothing Then
                        ' Fields are tested in order from 1 to 11, and the first one of 36 or more
                        ' characters ends the whole check with True.
                        If Len(objItemDescriptions(intI - 1).Description1.Trim()) >= 36 Then
                            Return True
                        ElseIf Len(objItemDescriptions(intI - 1).Description2.Trim) >= 36 Then
                            Return True
                        ElseIf Len(objItemDescriptions(intI - 1).Description3.Trim) >= 36 Then
                            Return True
                        ElseIf Len(objItemDescriptions(intI - 1).Description4.Trim) >= 36 Then
                            Return True
                        ElseIf Len(objItemDescriptions(intI - 1).Description5.Trim) >= 36 Then
                            Return True
                        ElseIf Len(objItemDescriptions(intI - 1).Description6.Trim) >= 36 Then
                            Return True
                        ElseIf Len(objItemDescriptions(intI - 1).Description7.Trim) >= 36 Then
                            Return True
                        ElseIf Len(objItemDescriptions(intI - 1).Description8.Trim) >= 36 Then
                            Return True
                        ElseIf Len(objItemDescriptions(intI - 1).Description9.Trim) >= 36 Then
                            Return True
                        ElseIf Len(objItemDescriptions(intI - 1).Description10.Trim) >= 36 Then
                            Return True
                        ElseIf Len(objItemDescriptions(intI - 1).Description11.Trim) >= 36 Then
                            Return True
                        End If

                    End If
                Next intI
            End If
        Catch ex As Exception
        Finally
            intI = 0
            intCountDescriptions = 0
        End Try

    End Function


    Private Sub ClearHSDescription()
        Try
            If mobjItemGridDescriptions IsNot Nothing Then
                dgvItemDescriptions.Rows.Clear()
                mobjCurrentItem.ItemCertificate.ItemDescriptions.Clear()
                mobjItemGridDescriptions.Clear()
                mbsItemGridDescriptions.ResetBindings(False)
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Function FormatTheString(ByVal vsInputString As String, _
                                        ByVal vfNoOfChar As Single, _
                                        Optional ByVal vsJustification As String = "") As String

        Try
            Select Case Ucase(vsJustification)
                Case "R"
                    If Len(vsInputString) > vfNoOfChar Then

                        FormatTheString = Strings.Right(vsInputString, vfNoOfChar)
                    Else
                        FormatTheString = Space(vfNoOfChar - Len(vsInputString)) & vsInputString
                    End If
                Case Else
                    If Len(vsInputString) > vfNoOfChar Then
                        FormatTheString = Strings.Left(vsInputString, vfNoOfChar)
                    Else
                        FormatTheString = vsInputString & Space(vfNoOfChar - Len(vsInputString))
                    End If
            End Select

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Splits text on single spaces and rebuilds lines of about LineLength characters, returned as
    ''' strings in an ArrayList. Every appended word is followed by one space, so lines keep a
    ''' trailing space. Nothing is trimmed, so callers must drop blank lines themselves.
    ''' </summary>
    Private Function WrapText(ByVal vsInputString As String, ByVal LineLength As Integer) As ArrayList
        Dim words() As String = vsInputString.Split(New [Char]() {" "c})

        Dim actualString As ArrayList = New ArrayList

        ' A text made of one word longer than LineLength is cut into fixed slices padded with
        ' spaces. For 40 characters and a length of 35, cnt is Int(40 / 35) + 1 = 2. The text is
        ' padded to 70 characters and split into 35 characters, then 5 characters followed by 30
        ' spaces. A 70-character word gives cnt 3 and a third slice of spaces only.
        If words.Length = 1 And words(0).Length > LineLength Then
            Dim i, cnt, l As Integer
            cnt = Int(vsInputString.Length / LineLength) + 1
            vsInputString = vsInputString.PadRight(cnt * LineLength)
            For i = 0 To cnt - 1
                l = i * LineLength
                actualString.Add(vsInputString.Substring(l, LineLength))
            Next
        Else
            Dim temp As Text.StringBuilder = New Text.StringBuilder()

            For Each word As String In words
                ' A word joins the current line only while the line's length plus the word's
                ' length stays below LineLength. With LineLength 35, a 33-character line ending
                ' "M8 X " cannot take "40", because 33 + 2 is not below 35. The line is stored and
                ' "40 " starts the next one.
                If temp.Length + word.Length < LineLength Then
                    temp.Append(word + " ")
                Else
                    ' A word longer than LineLength first fills the rest of the current line. With
                    ' "BOX " (4 characters) pending and an 80-character word, the first 31
                    ' characters join it and that line is stored. The remaining 49 give intBreaks
                    ' = Int(49 / 35) + 1 = 2. One 35-character slice is stored, and the last 14
                    ' characters stay in temp for the following words. If the remainder is exactly
                    ' 35, the last pass leaves only a space in temp.
                    If word.Length > LineLength Then
                        Dim strBreakRemaining, strTxt, strBreak As String
                        Dim intBreaks, intC As Integer

                        strBreak = word.Substring(0, LineLength - temp.Length)
                        temp.Append(strBreak + " ")
                        actualString.Add(temp.ToString)
                        temp = New Text.StringBuilder
                        word = word.Substring(strBreak.Length, word.Length - strBreak.Length)
                        strBreakRemaining = word
                        intBreaks = Int(strBreakRemaining.Length / LineLength) + 1

                        For intC = 1 To intBreaks
                            If intC = intBreaks Then
                                temp.Append(strBreakRemaining + " ")
                            Else
                                strTxt = strBreakRemaining.Substring(0, LineLength)

                                temp.Append(strTxt + " ")
                                actualString.Add(temp.ToString)
                                temp = New Text.StringBuilder
                                strBreakRemaining = strBreakRemaining.Substring(strTxt.Length, strBreakRemaining.Length - strTxt.Length)


                            End If
                        Next
                    Else
                        ' Strings.Trim turns the length into text, which is compared back as a
                        ' number. A line is therefore stored only if it holds at least one
                        ' character, and then the word starts a fresh line.
                        If Strings.Trim(temp.Length) <> 0 Then actualString.Add(temp.ToString)
                        temp = New Text.StringBuilder(word + " ")
                    End If
                End If
            Next

            ' The last partial line is stored even when it holds only a space.
            If temp.Length > 0 Then actualString.Add(temp.ToString)

        End If

        Return actualString
    End Function


    Private Function _checkDescDiff(ByVal objItemDescriptions As ItemDescriptions, ByVal objItemCertDescriptions As ItemCertificateDescriptions) As Boolean
        Dim strDesc As String
        Dim strItemCertDesc As String
        Dim intCountDescriptions As Integer = 0
        Dim intI As Integer = 0
        Dim objItemGridDescription As ItemGridDescription
        Try

            If objItemDescriptions.Count <> objItemCertDescriptions.Count Then
                Return True
            End If
            If objItemDescriptions.Count > 0 Then
                For intI = 1 To objItemDescriptions.Count
                    intCountDescriptions = objItemDescriptions.Count
                    If objItemDescriptions(intI - 1) IsNot Nothing Then
                        If Len(objItemDescriptions(intI - 1).Description1.Trim()) <> 0 Then
                            strItemCertDesc = objItemDescriptions(intI - 1).Description1.Trim
                        End If
                        If Len(objItemDescriptions(intI - 1).Description2.Trim) <> 0 Then
                            strItemCertDesc = strItemCertDesc & objItemDescriptions(intI - 1).Description2.Trim
                        End If
                        If Len(objItemDescriptions(intI - 1).Description3.Trim) <> 0 Then
                            strItemCertDesc = strItemCertDesc & objItemDescriptions(intI - 1).Description3.Trim
                        End If
                        If Len(objItemDescriptions(intI - 1).Description4.Trim) <> 0 Then
                            strItemCertDesc = strItemCertDesc & objItemDescriptions(intI - 1).Description4.Trim
                        End If
                        If Len(objItemDescriptions(intI - 1).Description5.Trim) <> 0 Then
                            strItemCertDesc = strItemCertDesc & objItemDescriptions(intI - 1).Description5.Trim
                        End If
                        If Len(objItemDescriptions(intI - 1).Description6.Trim) <> 0 Then
                            strItemCertDesc = strItemCertDesc & objItemDescriptions(intI - 1).Description6.Trim
                        End If
                        If Len(objItemDescriptions(intI - 1).Description7.Trim) <> 0 Then
                            strItemCertDesc = strItemCertDesc & objItemDescriptions(intI - 1).Description7.Trim
                        End If
                        If Len(objItemDescriptions(intI - 1).Description8.Trim) <> 0 Then
                            strItemCertDesc = strItemCertDesc & objItemDescriptions(intI - 1).Description8.Trim
                        End If
                        If Len(objItemDescriptions(intI - 1).Description9.Trim) <> 0 Then
                            strItemCertDesc = strItemCertDesc & objItemDescriptions(intI - 1).Description9.Trim
                        End If
                        If Len(objItemDescriptions(intI - 1).Description10.Trim) <> 0 Then
                            strItemCertDesc = strItemCertDesc & objItemDescriptions(intI - 1).Description10.Trim
                        End If

                        If Len(objItemDescriptions(intI - 1).Description11.Trim) <> 0 Then
                            strItemCertDesc = strItemCertDesc & objItemDescriptions(intI - 1).Description11.Trim
                        End If
                    End If

                Next intI
            End If

            If objItemCertDescriptions.Count > 0 Then
                For intI = 1 To objItemCertDescriptions.Count
                    intCountDescriptions = objItemCertDescriptions.Count
                    If Len(objItemCertDescriptions(intI - 1).Description1.Trim()) <> 0 Then
                        strDesc = objItemCertDescriptions(intI - 1).Description1.Trim
                    End If
                    If Len(objItemCertDescriptions(intI - 1).Description2.Trim) <> 0 Then
                        strDesc = strDesc & " " & objItemCertDescriptions(intI - 1).Description2.Trim
                    End If
                    If Len(objItemCertDescriptions(intI - 1).Description3.Trim) <> 0 Then
                        strDesc = strDesc & " " & objItemCertDescriptions(intI - 1).Description3.Trim
                    End If
                    If Len(objItemCertDescriptions(intI - 1).Description4.Trim) <> 0 Then
                        strDesc = strDesc & " " & objItemCertDescriptions(intI - 1).Description4.Trim
                    End If

                    If Len(objItemCertDescriptions(intI - 1).Description5.Trim) <> 0 Then
                        strDesc = strDesc & " " & objItemCertDescriptions(intI - 1).Description5.Trim
                    End If

                Next intI
            End If
            If strItemCertDesc.CompareTo(strDesc) <> -1 Then
                Return True
            End If

        Catch ex As Exception
        Finally
            intI = 0
            intCountDescriptions = 0
            objItemGridDescription = Nothing
        End Try
    End Function
#End Region

#Region " State_Change Subs and Functions "
    ''' <summary>
    ''' Handles the declaration field's StateChange event, which passes a "Name=Value" string as the
    ''' sender rather than an object. For the name "ItemCertificateDescription", the value is handed
    ''' to Field.ChangeState together with this control. A value of "Disable" first empties the grid
    ''' and unticks the box. Errors are shown and logged as in the navigator handlers.
    ''' </summary>
    Private Sub State_Change( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim lsbOb As String
            Dim lsbState As String
            Dim lsbMandatory As String

            lsbOb = CType(sender, String)
            lsbState = ""
            lsbMandatory = ""

            If Len(Strings.Trim(lsbOb)) > 0 Then
                ' InStr is 1-based, so for "ItemCertificateDescription=Disable" it returns 27.
                ' Substring(27) gives "Disable" and Substring(0, 26) gives
                ' "ItemCertificateDescription". Without an "=", InStr returns 0: the first line
                ' yields the whole string, and the second throws on a length of -1, which the
                ' Catch reports.
                lsbMandatory = lsbOb.Substring(InStr(1, lsbOb, "="))
                lsbState = lsbOb.Substring(0, InStr(1, lsbOb, "=") - 1)
            End If

            ' Only this one state name is acted on. Any other lsbState, including the empty string
            ' left by a blank sender, passes through the Select with no effect.
            Select Case lsbState

                Case "ItemCertificateDescription"
                    If lsbMandatory = "Disable" Then
                        Clear_Values()
                    End If
                    Field.ChangeState(Me, lsbMandatory)

            End Select

            lsbMandatory = Nothing
            lsbState = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Item11-State_Change: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Empties the grid list and the grid and unticks the box, but only if a list has been loaded
    ''' at least once. The item's indicator itself is not changed. Exceptions are swallowed.
    ''' </summary>
    Private Sub Clear_Values()
        Try
            If mobjItemGridDescriptions IsNot Nothing Then
                cbxHSDescription.Checked = False
                mobjItemGridDescriptions.Clear()
                dgvItemDescriptions.Rows.Clear()
                mbsItemGridDescriptions.ResetBindings(False)
            End If


        Catch ex As Exception

        End Try
    End Sub
#End Region


#Region " Check Error Function "

    ''' <summary>
    ''' Marks each item in the items source as complete or incomplete. It runs only when the header
    ''' is set with WithCOIndicator True, a current item exists and the source has rows. Items are
    ''' read by index, so the source's Current position does not move.
    ''' </summary>
    Public Sub CheckCertificate_ItemList()
        If mobjHeader IsNot Nothing AndAlso mobjHeader.WithCOIndicator AndAlso mobjCurrentItem IsNot Nothing AndAlso mbsItems.Count <> 0 Then
            Dim intNumItems As Integer
            Dim intCounter As Integer
            Dim objSavedItem As Item = mobjCurrentItem

            For intCounter = 1 To mbsItems.Count
                ' mobjCurrentItem is reused as the loop variable and is put back to the item it
                ' held before the loop once the loop ends.
                mobjCurrentItem = CType(mbsItems(intCounter - 1), Item)
                ' An item is incomplete when CIFFOBAmount is 0 or when either the invoice number
                ' or OriginCriterion1 is empty. Amount 120.5 with invoice "A1" and criterion ""
                ' gives False; all three filled gives True.
                If mobjCurrentItem.ItemCertificate.CIFFOBAmount = 0.0 Or _
                    mobjCurrentItem.ItemCertificate.ItemInvoiceNumber.ToString() = "" Or _
                    mobjCurrentItem.ItemCertificate.OriginCriterion1.ToString() = "" Then
                    mobjCurrentItem.CompleteIndicator = False
                Else
                    mobjCurrentItem.CompleteIndicator = True
                End If
            Next intCounter
            mobjCurrentItem = objSavedItem
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the header's WithCOIndicator is set, the items source and the loaded list
    ''' both have rows, and a grid row's Description cell is Nothing or blank after trimming.
    ''' Convert.ToString turns a Nothing cell into an empty string, so such a cell counts as blank.
    ''' Otherwise execution reaches the end and the Boolean default False is returned. Rows "BOLTS"
    ''' and "   " give True; "BOLTS" alone gives False.
    ''' </summary>
    Public Function CheckItemCertDescription() As Boolean
        Dim blnInitialCheck As Boolean = False
        If mbsItems IsNot Nothing AndAlso mbsItems.Count <> 0 AndAlso mobjHeader IsNot Nothing AndAlso mobjHeader.WithCOIndicator AndAlso mobjItemGridDescriptions.Count <> 0 Then
            For i As Integer = 0 To Me.dgvItemDescriptions.Rows.Count - 1

                ' The cell is looked up by the column name set in
                ' Create_DescriptionsDataGrid_Columns, so renaming that column would break this
                ' check.
                If String.IsNullOrEmpty(Convert.ToString(dgvItemDescriptions.Rows(i).Cells("Description").Value).Trim()) Then
                    Return True
                End If
            Next
        End If
    End Function
#End Region

End Class
