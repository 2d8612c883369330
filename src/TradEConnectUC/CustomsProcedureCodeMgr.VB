Imports TradEConnectDC
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports CalnoRix.Utilities

Public Class CustomsProcedureCodeMgr
    Inherits DictionaryBase

    Private Shared mobjCustomsProcedureCodeMgr As CustomsProcedureCodeMgr

    Public Shared Function GetInstance() As CustomsProcedureCodeMgr
        If mobjCustomsProcedureCodeMgr Is Nothing Then
            mobjCustomsProcedureCodeMgr = New CustomsProcedureCodeMgr()
        End If
        Return mobjCustomsProcedureCodeMgr
    End Function

    Protected Sub New()
        Call Load()
    End Sub
    Public Sub Add(ByVal obj As CustomsProcedureCodeLinkHS)

        Dictionary.Add(obj.InhouseShortCode & obj.AdditionalProcedureCode & obj.CustomsProcedureCode, obj)

    End Sub
    Public Function Item(ByVal Key As Object) As CustomsProcedureCodeLinkHS
        Return CType(Dictionary.Item(Key), CustomsProcedureCodeLinkHS)
    End Function
    Public Sub Remove(ByVal Key As Object)

        Dictionary.Remove(Key)

    End Sub

    Private Sub Load()

        Dim interfaceClass As ICustomsProcedureCodeLinkHS = New CustomsProcedureCodeLinkHSDC
        Dim dsCustomsProcedureCodeLinkHS As DataSet = interfaceClass.LoadProxy
        interfaceClass = Nothing

        For Each drvCustomsProcedureCodeLinkHS As DataRow In dsCustomsProcedureCodeLinkHS.Tables(0).Rows

            Dim objCustomsProcedureCodeLinkHS As New CustomsProcedureCodeLinkHS(Convert.ToString(drvCustomsProcedureCodeLinkHS.Item("Inhouse_Short_Code")), Convert.ToString(drvCustomsProcedureCodeLinkHS.Item("AdditionalProcedureCode")), Convert.ToString(drvCustomsProcedureCodeLinkHS.Item("CustomsProcedureCode")))
            With objCustomsProcedureCodeLinkHS
                .Loading = True
                .InhouseShortCode = Convert.ToString(drvCustomsProcedureCodeLinkHS.Item("Inhouse_Short_Code")).Trim
                .AdditionalProcedureCode = Convert.ToString(drvCustomsProcedureCodeLinkHS.Item("AdditionalProcedureCode")).Trim
                .CustomsProcedureCode = Convert.ToString(drvCustomsProcedureCodeLinkHS.Item("CustomsProcedureCode")).Trim
                .Description = Convert.ToString(drvCustomsProcedureCodeLinkHS.Item("Description")).Trim
                .ReleaseNumber = Convert.ToString(drvCustomsProcedureCodeLinkHS.Item("ReleaseNumber")).Trim
                If IsDBNull(drvCustomsProcedureCodeLinkHS.Item("ReleaseDate")) Then
                    .ReleaseDate = CalnoRixConstant.MinDate
                Else
                    .ReleaseDate = Convert.ToDateTime(drvCustomsProcedureCodeLinkHS.Item("ReleaseDate"))
                End If
                .PreviousReleaseNumber = Convert.ToString(drvCustomsProcedureCodeLinkHS.Item("PreviousReleaseNumber")).Trim
                If IsDBNull(drvCustomsProcedureCodeLinkHS.Item("PreviousReleaseDate")) Then
                    .PreviousReleaseDate = CalnoRixConstant.MinDate
                Else
                    .PreviousReleaseDate = Convert.ToDateTime(drvCustomsProcedureCodeLinkHS.Item("PreviousReleaseDate"))
                End If
                .ReferenceID = Convert.ToString(drvCustomsProcedureCodeLinkHS.Item("ReferenceID")).Trim
                If IsDBNull(drvCustomsProcedureCodeLinkHS.Item("EffectiveDate")) Then
                    .EffectiveDate = CalnoRixConstant.MinDate
                Else
                    .EffectiveDate = Convert.ToDateTime(drvCustomsProcedureCodeLinkHS.Item("EffectiveDate"))
                End If
                If IsDBNull(drvCustomsProcedureCodeLinkHS.Item("ExpiryDate")) Then
                    .ExpiryDate = CalnoRixConstant.MinDate
                Else
                    .ExpiryDate = Convert.ToDateTime(drvCustomsProcedureCodeLinkHS.Item("ExpiryDate"))
                End If

                Dim interfaceClass2 As ICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
                Dim dsCustomsProcessingCodeLinkHS As DataSet = interfaceClass2.LoadProxyByInhouseShortCode(Convert.ToString(drvCustomsProcedureCodeLinkHS.Item("Inhouse_Short_Code")).Trim)
                interfaceClass2 = Nothing

                For Each drvCustomsProcessingCodeLinkHS As DataRow In dsCustomsProcessingCodeLinkHS.Tables(0).Rows

                    Dim objCustomsProcessingCodeLinkHS As New CustomsProcessingCodeLinkHS(Convert.ToString(drvCustomsProcessingCodeLinkHS.Item("Inhouse_Short_Code")).Trim, Convert.ToString(drvCustomsProcessingCodeLinkHS.Item("CustomsProcedureCode")).Trim, Convert.ToInt32(drvCustomsProcessingCodeLinkHS.Item("Sequence_Number")))
                    With objCustomsProcessingCodeLinkHS
                        .Loading = True
                        .InhouseShortCode = Convert.ToString(drvCustomsProcessingCodeLinkHS.Item("Inhouse_Short_Code")).Trim
                        .CustomsProcedureCode = Convert.ToString(drvCustomsProcessingCodeLinkHS.Item("CustomsProcedureCode")).Trim
                        .SequenceNumber = Convert.ToInt32(drvCustomsProcessingCodeLinkHS.Item("Sequence_Number"))
                        .ProcessingCodeOne = Convert.ToString(drvCustomsProcessingCodeLinkHS.Item("Processing_Code_One")).Trim
                        .ProcessingCodeTwo = Convert.ToString(drvCustomsProcessingCodeLinkHS.Item("Processing_Code_Two")).Trim
                        .ProcessingCodeThree = Convert.ToString(drvCustomsProcessingCodeLinkHS.Item("Processing_Code_Three")).Trim
                        .Loading = False
                    End With

                    If .CustomsProcessingCodeLinkHSs Is Nothing Then .CustomsProcessingCodeLinkHSs = New CustomsProcessingCodeLinkHSs(True)
                    .CustomsProcessingCodeLinkHSs.Add(objCustomsProcessingCodeLinkHS)
                    objCustomsProcessingCodeLinkHS = Nothing

                Next drvCustomsProcessingCodeLinkHS

                .Loading = False
            End With

            Add(objCustomsProcedureCodeLinkHS)

        Next drvCustomsProcedureCodeLinkHS

        ' clean up
        dsCustomsProcedureCodeLinkHS = Nothing

    End Sub

    Public Sub Refresh()
        Me.Dictionary.Clear()
        Call Load()
    End Sub

    Public Shared Function GetInstanceRefresh() As CustomsProcedureCodeMgr
        mobjCustomsProcedureCodeMgr = New CustomsProcedureCodeMgr()
        Return mobjCustomsProcedureCodeMgr
    End Function

End Class
