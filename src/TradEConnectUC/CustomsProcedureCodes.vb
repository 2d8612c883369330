' Holds the customs procedure code links read from the data layer, each with the processing code
' links for its in-house short code attached as a nested list. The constructor loads by default
' and Refresh empties and reloads the list, both through Load, which makes one extra data-layer
' call per procedure row. FindCore and GetItem look records up by one key: the in-house short
' code, additional procedure code and customs procedure code run together and compared without
' regard to case. FindCore returns a position, while GetItem returns a detached copy of the
' record.
Imports TradEConnectDC
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports CalnoRix.Utilities
Imports System.ComponentModel

Public Class CustomsProcedureCodes
    Inherits List(Of CustomsProcedureCodeLinkHS)

    ''' <summary>
    ''' Passing False leaves the list empty, and Refresh can fill it later.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Call Load()
        End If
    End Sub

    Private Sub Load()

        ' The data-access object serves the one LoadProxy call and is then released.
        Dim interfaceClass As ICustomsProcedureCodeLinkHS = New CustomsProcedureCodeLinkHSDC
        Dim dsCustomsProcedureCodeLinkHS As DataSet = interfaceClass.LoadProxy
        interfaceClass = Nothing

        ' Only the first table of the returned DataSet is read, so an empty table leaves the list
        ' empty.
        For Each drvCustomsProcedureCodeLinkHS As DataRow In dsCustomsProcedureCodeLinkHS.Tables(0).Rows

            ' The constructor is given the untrimmed codes, and lines below then overwrite them
            ' with trimmed values.
            Dim objCustomsProcedureCodeLinkHS As New CustomsProcedureCodeLinkHS(Convert.ToString(drvCustomsProcedureCodeLinkHS.Item("Inhouse_Short_Code")), Convert.ToString(drvCustomsProcedureCodeLinkHS.Item("AdditionalProcedureCode")), Convert.ToString(drvCustomsProcedureCodeLinkHS.Item("CustomsProcedureCode")))
            With objCustomsProcedureCodeLinkHS
                ' Loading stays True across every assignment here, including the nested processing
                ' loop, and is reset only after that loop ends.
                .Loading = True
                .InhouseShortCode = Convert.ToString(drvCustomsProcedureCodeLinkHS.Item("Inhouse_Short_Code")).Trim
                .AdditionalProcedureCode = Convert.ToString(drvCustomsProcedureCodeLinkHS.Item("AdditionalProcedureCode")).Trim
                .CustomsProcedureCode = Convert.ToString(drvCustomsProcedureCodeLinkHS.Item("CustomsProcedureCode")).Trim
                .Description = Convert.ToString(drvCustomsProcedureCodeLinkHS.Item("Description")).Trim
                .ReleaseNumber = Convert.ToString(drvCustomsProcedureCodeLinkHS.Item("ReleaseNumber")).Trim
                ' A DBNull date becomes CalnoRixConstant.MinDate, so callers test for MinDate
                ' rather than for null. The same applies to the three other dates.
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

                ' The processing links are fetched by trimmed short code alone, so every row for
                ' that short code is attached, whatever its CustomsProcedureCode column holds.
                Dim interfaceClass2 As ICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
                Dim dsCustomsProcessingCodeLinkHS As DataSet = interfaceClass2.LoadProxyByInhouseShortCode(Convert.ToString(drvCustomsProcedureCodeLinkHS.Item("Inhouse_Short_Code")).Trim)
                interfaceClass2 = Nothing

                For Each drvCustomsProcessingCodeLinkHS As DataRow In dsCustomsProcessingCodeLinkHS.Tables(0).Rows

                    ' Convert.ToInt32 throws on a DBNull Sequence_Number, which stops the whole
                    ' load.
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

                    ' The nested list is created only if it is still Nothing when the first
                    ' processing row arrives, so a record with no processing rows is not touched
                    ' here.
                    If .CustomsProcessingCodeLinkHSs Is Nothing Then .CustomsProcessingCodeLinkHSs = New CustomsProcessingCodeLinkHSs(True)
                    .CustomsProcessingCodeLinkHSs.Add(objCustomsProcessingCodeLinkHS)
                    objCustomsProcessingCodeLinkHS = Nothing

                Next drvCustomsProcessingCodeLinkHS

                .Loading = False
            End With

            ' Each record is added only after its dates and nested processing links are filled in.
            Me.Add(objCustomsProcedureCodeLinkHS)

        Next drvCustomsProcedureCodeLinkHS

        ' clean up
        dsCustomsProcedureCodeLinkHS = Nothing

    End Sub

    ''' <summary>
    ''' Clearing before Load keeps each record from appearing twice.
    ''' </summary>
    Public Sub Refresh()

        Me.Clear()
        Call Load()

    End Sub

    ''' <summary>
    ''' Reports that FindCore supports lookups by key.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Walks the list in order and returns the index of the first record whose three codes, run
    ''' together and lowercased, equal the lowercased key, or -1 if none do. For example, codes
    ''' "AB", "" and "4000" give "ab4000", which the key "AB4000" matches. With no separator, "A"
    ''' &amp; "B4000" also gives "ab4000". The prop argument is not used. A key of Nothing throws
    ''' NullReferenceException at ToLower, and a non-string key can throw InvalidCastException.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer

        Dim intIndex As Integer
        Try
            While intIndex < Count

                If Me(intIndex).InhouseShortCode.ToLower & Me(intIndex).AdditionalProcedureCode.ToLower & Me(intIndex).CustomsProcedureCode.ToLower = CType(key, String).ToLower Then
                    Return intIndex
                End If
                intIndex += 1

            End While
            Return -1
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Uses the same key matching as FindCore but returns a new object built from the first match.
    ''' With no match, it returns a default-constructed record rather than Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As CustomsProcedureCodeLinkHS

        Dim objCustomsProcedureCodeLinkHS As New CustomsProcedureCodeLinkHS

        Dim Enumerator As List(Of CustomsProcedureCodeLinkHS).Enumerator = Me.GetEnumerator
        Try
            While Enumerator.MoveNext
                Dim objTmpCustomsProcedureCodeLinkHS As CustomsProcedureCodeLinkHS = Enumerator.Current()
                If objTmpCustomsProcedureCodeLinkHS.InhouseShortCode.ToLower & objTmpCustomsProcedureCodeLinkHS.AdditionalProcedureCode.ToLower & objTmpCustomsProcedureCodeLinkHS.CustomsProcedureCode.ToLower = CType(key, String).ToLower Then

                    ' Only the codes and the description are trimmed, the other fields are copied
                    ' as they are, and the nested processing links are not copied. Changes to the
                    ' result do not reach the list's own record.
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
                    Exit While
                End If
            End While
        Finally
            ' Disposing in Finally releases the enumerator even if the key comparison throws.
            Enumerator.Dispose()
        End Try

        Return objCustomsProcedureCodeLinkHS

    End Function

End Class
