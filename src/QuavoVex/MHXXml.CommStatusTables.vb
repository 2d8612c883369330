Imports QuareVel.UC
Imports System.Xml
''' <summary>
''' Writes the communication status of sent messages to MHXData.xml and collects it in data tables.
''' </summary>
Public Class MHXXml
    ''' <summary>
    ''' Overwrites MHXData.xml in the database directory with one element per message.
    ''' strCommunicationDirectory must end with a path separator because the file name is appended
    ''' directly.
    ''' </summary>
    Public Shared Sub writeXML(ByVal objTradeNetMessages As TradeNetMessages, ByVal strRecipientMailbox As String, ByVal strUserID As String, ByVal strCommunicationDirectory As String)
        Dim intRecord As Long = Nothing
        Dim readStatusFile As New System.IO.StreamReader(strCommunicationDirectory & "phoenix.sta")
        Dim strCommStatus As String
        Dim strNotification As String
        Dim strData As String
        Dim objTradeNetMessage As TradeNetMessage
        Dim objStringBuilder As System.Text.StringBuilder
        Dim objWriter As System.IO.StreamWriter
        Dim objSupportingDocs As SupportingDocRefs
        Dim strXMLFile As String
        ' phoenix.sta is read by line position: first the status, then a notification line, then a
        ' data line. Only the first and third lines are written here.
        strCommStatus = readStatusFile.ReadLine
        strNotification = readStatusFile.ReadLine()
        strData = readStatusFile.ReadLine
        readStatusFile.Close()
        objStringBuilder = New System.Text.StringBuilder()
        objStringBuilder.Append("<?xml version=""1.0"" encoding=""UTF-8""?>")
        ' The root element and the per-message elements share the name TradeNetMessage, so readers
        ' must tell them apart by depth.
        objStringBuilder.Append("<TradeNetMessage>")

        objStringBuilder.Append("<Group1>")
        objStringBuilder.Append("<UserID>" & System.Security.SecurityElement.Escape(strUserID) & "</UserID>")
        objStringBuilder.Append("<RecipientID>" & System.Security.SecurityElement.Escape(strRecipientMailbox) & "</RecipientID>")
        objStringBuilder.Append("<CommStatus>" & System.Security.SecurityElement.Escape(strCommStatus) & "</CommStatus>")
        objStringBuilder.Append("<Notification>" & System.Security.SecurityElement.Escape(strData) & "</Notification>")
        objStringBuilder.Append("</Group1>")

        For Each objTradeNetMessage In objTradeNetMessages
            objStringBuilder.Append("<TradeNetMessage>")
            objStringBuilder.Append("<JobNumber>" & System.Security.SecurityElement.Escape(CStr(objTradeNetMessage.JobNumber)) & "</JobNumber>")
            objStringBuilder.Append("<InterchangeNumber>" & System.Security.SecurityElement.Escape(CStr(objTradeNetMessage.SentInterchangeNumber)) & "</InterchangeNumber>")
            objStringBuilder.Append("<MessageType>" & System.Security.SecurityElement.Escape(CStr(objTradeNetMessage.MessageType)) & "</MessageType>")

            ' SupportingDocRefs is built only to take its Count.
            objSupportingDocs = New SupportingDocRefs(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
            objStringBuilder.Append("<TotalSupportingDoc>" & objSupportingDocs.Count & "</TotalSupportingDoc>")
            objSupportingDocs = Nothing

            ' Every message gets the same status and data, because phoenix.sta is read once per
            ' call.
            objStringBuilder.Append("<CommStatus>" & System.Security.SecurityElement.Escape(strCommStatus) & "</CommStatus>")
            objStringBuilder.Append("<Notification>" & System.Security.SecurityElement.Escape(strData) & "</Notification>")
            objStringBuilder.Append("</TradeNetMessage>")
        Next

        ' An empty collection still gets one element with empty children, so the file always has a
        ' message element.
        If objTradeNetMessages.Count < 1 Then
            objStringBuilder.Append("<TradeNetMessage>")
            objStringBuilder.Append("<JobNumber></JobNumber>")
            objStringBuilder.Append("<InterchangeNumber></InterchangeNumber>")
            objStringBuilder.Append("<MessageType></MessageType>")
            objStringBuilder.Append("<TotalSupportingDoc></TotalSupportingDoc>")
            objStringBuilder.Append("<CommStatus></CommStatus>")
            objStringBuilder.Append("<Notification></Notification>")
            objStringBuilder.Append("</TradeNetMessage>")

        End If

        objStringBuilder.Append("</TradeNetMessage>")
        strXMLFile = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "MHXData.xml"
        ' Any earlier file is deleted first, so the file holds only this call's messages.
        If System.IO.File.Exists(strXMLFile) Then
            System.IO.File.Delete(strXMLFile)
        End If
        objWriter = New System.IO.StreamWriter(strXMLFile)
        objWriter.Write(objStringBuilder)
        objWriter.Close()
    End Sub

    ''' <summary>
    ''' Writes MHXData.xml from tables built by GetCommStatus. strCommStatus and strData are never
    ''' assigned here, so Group1's CommStatus and Notification are written empty.
    ''' </summary>
    Public Shared Sub writeXML(ByVal objTradeNetMessages As TradeNetMessages, ByVal strRecipientMailbox As String, ByVal strUserID As String, ByVal strCommunicationDirectory As String, ByRef objDSMHXComm As DataSet)
        Dim strCommStatus As String
        Dim strNotification As String
        Dim strData As String
        Dim objTradeNetMessage As TradeNetMessage
        Dim objStringBuilder As System.Text.StringBuilder
        Dim objWriter As System.IO.StreamWriter
        Dim objSupportingDocs As SupportingDocRefs
        Dim strXMLFile As String
        Dim objCurTable As System.Data.DataTable
        objStringBuilder = New System.Text.StringBuilder()
        objStringBuilder.Append("<?xml version=""1.0"" encoding=""UTF-8""?>")
        objStringBuilder.Append("<TradeNetMessage>")

        objStringBuilder.Append("<Group1>")
        objStringBuilder.Append("<UserID>" & System.Security.SecurityElement.Escape(strUserID) & "</UserID>")
        objStringBuilder.Append("<RecipientID>" & System.Security.SecurityElement.Escape(strRecipientMailbox) & "</RecipientID>")
        objStringBuilder.Append("<CommStatus>" & strCommStatus & "</CommStatus>")
        objStringBuilder.Append("<Notification>" & strData & "</Notification>")
        objStringBuilder.Append("</Group1>")

        For Each objCurTable In objDSMHXComm.Tables
            objStringBuilder.Append("<TradeNetMessage>")
            ' Only the first row of each table is read, matching the one-row tables GetCommStatus
            ' creates. A table with no rows throws.
            objStringBuilder.Append("<JobNumber>" & System.Security.SecurityElement.Escape(objCurTable.Rows(0).Item("JobNumber").ToString) & "</JobNumber>")
            objStringBuilder.Append("<InterchangeNumber>" & System.Security.SecurityElement.Escape(objCurTable.Rows(0).Item("SentInterchangeNumber").ToString) & "</InterchangeNumber>")
            objStringBuilder.Append("<MessageType>" & System.Security.SecurityElement.Escape(objCurTable.Rows(0).Item("MessageType").ToString) & "</MessageType>")

            objStringBuilder.Append("<TotalSupportingDoc>" & objCurTable.Rows(0).Item("TotalSupportingDoc").ToString & "</TotalSupportingDoc>")

            objStringBuilder.Append("<CommStatus>" & System.Security.SecurityElement.Escape(objCurTable.Rows(0).Item("CommStatus").ToString) & "</CommStatus>")
            objStringBuilder.Append("<Notification>" & System.Security.SecurityElement.Escape(objCurTable.Rows(0).Item("Notification").ToString) & "</Notification>")
            objStringBuilder.Append("</TradeNetMessage>")
        Next

        ' The placeholder depends on the message collection's count, not on the number of tables.
        If objTradeNetMessages.Count < 1 Then
            objStringBuilder.Append("<TradeNetMessage>")
            objStringBuilder.Append("<JobNumber></JobNumber>")
            objStringBuilder.Append("<InterchangeNumber></InterchangeNumber>")
            objStringBuilder.Append("<MessageType></MessageType>")
            objStringBuilder.Append("<TotalSupportingDoc></TotalSupportingDoc>")
            objStringBuilder.Append("<CommStatus></CommStatus>")
            objStringBuilder.Append("<Notification></Notification>")
            objStringBuilder.Append("</TradeNetMessage>")

        End If

        objStringBuilder.Append("</TradeNetMessage>")

        strXMLFile = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "MHXData.xml"
        If System.IO.File.Exists(strXMLFile) Then
            System.IO.File.Delete(strXMLFile)
        End If
        objWriter = New System.IO.StreamWriter(strXMLFile)
        objWriter.Write(objStringBuilder)
        objWriter.Close()
    End Sub

    ''' <summary>
    ''' Adds a one-row table for this message to objDSMHXComm, with the status taken from
    ''' phoenix.sta.
    ''' </summary>
    Public Shared Sub GetCommStatus(ByVal objTradeNetMessage As TradeNetMessage, ByVal strRecipientMailbox As String, ByVal strUserID As String, ByVal strCommunicationDirectory As String, ByRef objDSMHXComm As DataSet)
        Dim intRecord As Long = Nothing
        Dim readStatusFile As New System.IO.StreamReader(strCommunicationDirectory & "phoenix.sta")
        Dim strCommStatus As String
        Dim strNotification As String
        Dim strData As String
        Dim objWriter As System.IO.StreamWriter
        Dim objSupportingDocs As SupportingDocRefs
        Dim objRow As DataRow
        Dim objNewTable As DataTable
        strCommStatus = readStatusFile.ReadLine
        strNotification = readStatusFile.ReadLine()
        strData = readStatusFile.ReadLine
        readStatusFile.Close()

        ' The table is named after the job number. Adding a second table with the same job number
        ' to the same data set throws DuplicateNameException.
        objNewTable = New DataTable(objTradeNetMessage.JobNumber)
        objNewTable.Columns.Add("UserID")
        objNewTable.Columns.Add("RecipientID")
        objNewTable.Columns.Add("JobNumber")
        objNewTable.Columns.Add("SentInterchangeNumber")
        objNewTable.Columns.Add("MessageType")
        objNewTable.Columns.Add("TotalSupportingDoc")
        objNewTable.Columns.Add("CommStatus")
        objNewTable.Columns.Add("Notification")

        objRow = objNewTable.NewRow
        objRow("UserID") = strUserID
        objRow("RecipientID") = strRecipientMailbox
        objRow("JobNumber") = objTradeNetMessage.JobNumber
        objRow("SentInterchangeNumber") = objTradeNetMessage.SentInterchangeNumber
        objRow("MessageType") = objTradeNetMessage.MessageType

        objSupportingDocs = New SupportingDocRefs(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
        objRow("TotalSupportingDoc") = objSupportingDocs.Count
        objSupportingDocs = Nothing

        objRow("CommStatus") = strCommStatus
        ' Only a first line of exactly "0" counts as Successful. Any other value, or an empty or
        ' missing line, gives Failed.
        If strCommStatus = "0" Then
            strNotification = "Successful"
        Else
            strNotification = "Failed"
        End If
        objRow("Notification") = strNotification
        objNewTable.Rows.Add(objRow)
        objDSMHXComm.Tables.Add(objNewTable)
        objNewTable = Nothing
    End Sub

    ''' <summary>
    ''' Adds one table per message. All of them share the status read once from phoenix.sta.
    ''' </summary>
    Public Shared Sub GetCommStatus(ByVal objTradeNetMessages As TradeNetMessages, ByVal strRecipientMailbox As String, ByVal strUserID As String, ByVal strCommunicationDirectory As String, ByRef objDSMHXComm As DataSet)
        Dim intRecord As Long = Nothing
        Dim readStatusFile As New System.IO.StreamReader(strCommunicationDirectory & "phoenix.sta")
        Dim strCommStatus As String
        Dim strNotification As String
        Dim strData As String
        Dim objWriter As System.IO.StreamWriter
        Dim objSupportingDocs As SupportingDocRefs
        Dim objRow As DataRow
        Dim objTradeNetMessage As TradeNetMessage
        Dim objNewTable As DataTable

        strCommStatus = readStatusFile.ReadLine
        strNotification = readStatusFile.ReadLine()
        strData = readStatusFile.ReadLine
        readStatusFile.Close()

        For Each objTradeNetMessage In objTradeNetMessages
            objNewTable = New DataTable(objTradeNetMessage.JobNumber)
            objNewTable.Columns.Add("UserID")
            objNewTable.Columns.Add("RecipientID")
            objNewTable.Columns.Add("JobNumber")
            objNewTable.Columns.Add("SentInterchangeNumber")
            objNewTable.Columns.Add("MessageType")
            objNewTable.Columns.Add("TotalSupportingDoc")
            objNewTable.Columns.Add("CommStatus")
            objNewTable.Columns.Add("Notification")

            objRow = objNewTable.NewRow
            objRow("UserID") = strUserID
            objRow("RecipientID") = strRecipientMailbox
            objRow("JobNumber") = objTradeNetMessage.JobNumber
            objRow("SentInterchangeNumber") = objTradeNetMessage.SentInterchangeNumber
            objRow("MessageType") = objTradeNetMessage.MessageType

            objSupportingDocs = New SupportingDocRefs(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
            objRow("TotalSupportingDoc") = objSupportingDocs.Count
            objSupportingDocs = Nothing

            objRow("CommStatus") = strCommStatus
            If strCommStatus = "0" Then
                strNotification = "Successful"
            Else
                strNotification = "Failed"
            End If
            objRow("Notification") = strNotification

            objNewTable.Rows.Add(objRow)

            objDSMHXComm.Tables.Add(objNewTable)
            objNewTable = Nothing
        Next

    End Sub

    ''' <summary>
    ''' Returns False for a directory or for a file that cannot be accessed.
    ''' </summary>
    Public Shared Function FileExists(ByVal FileFullPath As String) As Boolean
        ' Create a new FileInfo object.
        Dim aFile As New System.IO.FileInfo(FileFullPath)

        ' Return the Exists property value.
        Return aFile.Exists
    End Function

    ''' <summary>
    ''' Returns the DateTime of the last response in MHXPermitStatusData.xml, or an empty string if
    ''' the file is missing or cannot be read.
    ''' </summary>
    Public Shared Function GetDateTime() As String
        Dim readStreamer As System.IO.StreamReader
        Dim thisStringLine As String
        Dim dateTimeValue As String = ""
        Dim nodeName As String
        Dim objException As Exception
        Dim listMessages As List(Of String)
        Dim strMessage As String
        Dim objXmlDoc As XmlDocument
        Dim elementList As XmlNodeList
        Dim objNode As XmlNode

        listMessages = New List(Of String)
        If Not System.IO.File.Exists(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "MHXPermitStatusData.xml") Then
            Return dateTimeValue
        End If
        readStreamer = New System.IO.StreamReader(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "MHXPermitStatusData.xml")
        Try
            thisStringLine = readStreamer.ReadToEnd()
            readStreamer.Close()
        Catch objException
            thisStringLine = ""
        End Try

        ' The file is not loaded as one document. Each response fragment is cut out by string
        ' search and parsed on its own. 22 is the length of the closing tag, so each fragment
        ' includes it; for example, an opening tag at 10 and a closing tag at 100 give a length of
        ' 112.
        While thisStringLine.IndexOf("<NewTradenetResponse") > -1
            listMessages.Add(thisStringLine.Substring(thisStringLine.IndexOf("<NewTradenetResponse"), (thisStringLine.IndexOf("</NewTradenetResponse>") + 22) - thisStringLine.IndexOf("<NewTradenetResponse")))
            thisStringLine = thisStringLine.Substring(thisStringLine.IndexOf("</NewTradenetResponse>") + 22)
        End While
        For Each strMessage In listMessages
            objXmlDoc = New XmlDocument
            objXmlDoc.LoadXml(strMessage)
            elementList = objXmlDoc.GetElementsByTagName("TradenetMessage")
            ' Each response must contain a TradenetMessage element, and only the first one is
            ' examined.
            For Each objNode In elementList(0).ChildNodes
                nodeName = objNode.Name

                Select Case nodeName
                    Case Is = "DateTime"
                        ' Later matches overwrite earlier ones, so this is the last value in file
                        ' order. The dates are never compared.
                        dateTimeValue = objNode.InnerText.Trim()
                End Select
            Next
        Next
        Return dateTimeValue
    End Function
End Class
