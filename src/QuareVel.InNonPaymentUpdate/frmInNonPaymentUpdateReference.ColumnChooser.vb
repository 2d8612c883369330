Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports System
Imports System.Collections
Imports System.Collections.Specialized
Imports CalnoRix.Windows.Control.Base
Imports QuareVel.Classes
Imports QuareVel.Business.Rules
Imports QuareVel
Imports QuareVel.Cancel.CancelClasses
Imports System.Data.SqlClient
Imports CalnoRix.Utilities.Data
Imports TradEConnectShared
Imports TradEConnectUC
Imports TradEConnectDC
Imports QuareVel.UC

Partial Public Class frmInNonPaymentUpdateReference
    Inherits System.Windows.Forms.Form

#Region " Fields "
    'Software Specific Fields

#End Region


#Region " Methods "

#Region " Form Events "

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Dim oColl As New System.Collections.Specialized.StringCollection
            Dim stringIndex As Integer = 0
            Dim oItem As DataGridViewColumn
            Dim sString As String
            For Each oItem In dgvInNonPaymentPermitList.Columns
                sString = oItem.Name.ToString
                ' Only the names listed below take their visibility from mobjReportSearch. A grid
                ' column with any other name, or one that has been renamed, keeps its current
                ' visibility but is still saved.
                Select Case sString
                    Case "Declaration_Type"
                        oItem.Visible = mobjReportSearch.DeclarationType
                    Case "User_ID"
                        oItem.Visible = mobjReportSearch.UserID
                    Case "Permit_Number"
                        oItem.Visible = mobjReportSearch.PermitNumber
                    Case "Update_Indicator"
                        oItem.Visible = mobjReportSearch.UpdateIndicator
                    Case "Supplier_Manufacturer_Name"
                        oItem.Visible = mobjReportSearch.SupplierManufacturerName
                    Case "Importer"
                        oItem.Visible = mobjReportSearch.ImporterName
                    Case "InMAWBOUCROBL_Number"
                        oItem.Visible = mobjReportSearch.InMAWBOUCROBLNumber
                    Case "InHAWBHUCRHBL_Number"
                        oItem.Visible = mobjReportSearch.InHAWBHUCRHBLNumber
                    Case "InVesselFlight"
                        oItem.Visible = mobjReportSearch.InVesselFlightNumber
                    Case "Exporter"
                        oItem.Visible = mobjReportSearch.ExporterName
                    Case "OutMAWBOUCROBL_Number"
                        oItem.Visible = mobjReportSearch.OutMAWBOUCROBLNumber
                    Case "OutHAWBHUCRHBL_Number"
                        oItem.Visible = mobjReportSearch.OutHAWBHUCRHBLNumber
                    Case "OutVesselFlight"
                        oItem.Visible = mobjReportSearch.OutVesselFlightNumber
                    Case "Total_Outer_Pack_Value"
                        oItem.Visible = mobjReportSearch.TotalOuterPackValue
                    Case "Message_Reference"
                        oItem.Visible = mobjReportSearch.MessageReference
                End Select
                ' Each entry has the form "DD,Name,Width,Visible,Index", for example
                ' "03,Permit_Number,120,True,2". The two-digit display index keeps text order
                ' equal to numeric order for indexes 0 to 99.
                oColl.Add(String.Format("{0},{1},{2},{3},{4}", _
                                    oItem.DisplayIndex.ToString("D2"), _
                                    oItem.Name.ToString, _
                                    oItem.Width, _
                                    oItem.Visible, _
                                    stringIndex))
                ' This is the column's position in the Columns collection. It can differ from
                ' DisplayIndex once the user has dragged columns into a new order.
                stringIndex = stringIndex + 1
            Next
            ' This replaces the whole saved list, so every grid column must be visited before the
            ' assignment.
            My.Settings.DataGridViewFormColumnName = oColl
            ' Saving here makes the choice persist even when SaveMySettingsOnExit is off, since
            ' the shutdown handler in MySettings saves only when that flag is set.
            My.Settings.Save()
            ' This runs after the save, so it sees the new list.
            Call All_Load_List_Choices()

            pnlColumns.Hide()
        Catch exError As Exception
            MessageBox.Show(exError.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Cancel the form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        pnlColumns.Visible = False
        pnlColumns.Hide()
        Call SaveViewColumns()
        Call All_Load_List_Choices()
    End Sub

    ''' <summary>
    ''' Reset allthe  columns
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' This restores every user-scoped setting to its default, including the form location and
        ' size, not only the column choices.
        My.Settings.Reset()
        Call All_Load_List_Choices()
    End Sub

    ''' <summary>
    ''' Select all the columns
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        PnlDecColumns1.SelectAllColumns()
    End Sub

    ''' <summary>
    ''' Deselect all the columns
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnHide_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHide.Click
        PnlDecColumns1.DeSelectAllColumns()
    End Sub

#End Region


#End Region

End Class
