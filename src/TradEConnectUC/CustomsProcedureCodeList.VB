Imports TradEConnectDC
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports CalnoRix.Utilities
Imports System.ComponentModel

Public Class CustomsProcedureCodeList
    Inherits BindingList(Of CustomsProcedureCodeLinkHS)

    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Call Load()
        End If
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

            Me.Add(objCustomsProcedureCodeLinkHS)

        Next drvCustomsProcedureCodeLinkHS

        ' clean up
        dsCustomsProcedureCodeLinkHS = Nothing

    End Sub

    Public Sub Refresh()

        Me.Clear()
        Call Load()

    End Sub

    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer

        Dim intIndex As Integer
        While intIndex < Count

            If Me(intIndex).InhouseShortCode.ToLower & Me(intIndex).AdditionalProcedureCode.ToLower & Me(intIndex).CustomsProcedureCode.ToLower = CType(key, String).ToLower Then
                Return intIndex
            End If
            intIndex += 1

        End While
        Return -1

    End Function


    Public Function GetItem(ByVal key As Object) As CustomsProcedureCodeLinkHS

        Dim objCustomsProcedureCodeLinkHS As New CustomsProcedureCodeLinkHS

        For Each objTmpCustomsProcedureCodeLinkHS As CustomsProcedureCodeLinkHS In Me
            If objTmpCustomsProcedureCodeLinkHS.InhouseShortCode.ToLower & objTmpCustomsProcedureCodeLinkHS.AdditionalProcedureCode.ToLower & objTmpCustomsProcedureCodeLinkHS.CustomsProcedureCode.ToLower = CType(key, String).ToLower Then

                objCustomsProcedureCodeLinkHS.InhouseShortCode = objTmpCustomsProcedureCodeLinkHS.InhouseShortCode.Trim
                objCustomsProcedureCodeLinkHS.AdditionalProcedureCode = objTmpCustomsProcedureCodeLinkHS.AdditionalProcedureCode.Trim
                objCustomsProcedureCodeLinkHS.CustomsProcedureCode = objTmpCustomsProcedureCodeLinkHS.CustomsProcedureCode.Trim
                objCustomsProcedureCodeLinkHS.Description = objTmpCustomsProcedureCodeLinkHS.Description.Trim
                objCustomsProcedureCodeLinkHS.ReleaseNumber = objTmpCustomsProcedureCodeLinkHS.ReleaseNumber
                objCustomsProcedureCodeLinkHS.ReleaseDate = objTmpCustomsProcedureCodeLinkHS.ReleaseDate
                objCustomsProcedureCodeLinkHS.PreviousReleaseNumber = objTmpCustomsProcedureCodeLinkHS.PreviousReleaseNumber
                objCustomsProcedureCodeLinkHS.PreviousReleaseDate = objTmpCustomsProcedureCodeLinkHS.PreviousReleaseDate
                objCustomsProcedureCodeLinkHS.ReferenceID = objTmpCustomsProcedureCodeLinkHS.ReferenceID
                objCustomsProcedureCodeLinkHS.EffectiveDate = objTmpCustomsProcedureCodeLinkHS.EffectiveDate
                objCustomsProcedureCodeLinkHS.ExpiryDate = objTmpCustomsProcedureCodeLinkHS.ExpiryDate
                Exit For
            End If
        Next

        Return objCustomsProcedureCodeLinkHS

    End Function

End Class
