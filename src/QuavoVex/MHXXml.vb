' Shared helpers that record the MHAccess client's per-job results in the SQLite database
' MHXCommStatus.db. GetCommStatus and writeXML each read the client's pmmout.msg through
' Transfer_FileType, delete it, and insert one MHXCommStatus row for each line starting with "Job
' No", using Show_Desc to turn the status letter and message type into text. GetCommStatus also
' creates the database when it is missing and returns the whole table in the ByRef DataSet. Since
' pmmout.msg is deleted after each read, a later call on the same directory finds no lines.
Imports System.IO
Imports SQLite.ADO


Public Class MHXXml

    ''' <summary>
    ''' Inserts rows the same way as GetCommStatus, but expects MHXCommStatus.db to exist already
    ''' and leaves objDSMHXCommStatus unassigned.
    ''' </summary>
    Public Shared Sub writeXML(ByVal objTradeNetMessages As QuareVel.UC.TradeNetMessages, _
            ByVal RecipientMailbox As String, ByVal UserMailbox As String, _
            ByVal CommunicationDirectory As String, ByRef objDSMHXCommStatus As DataSet)

        Dim cnSQLite As New SQLite.ADO.CConnection
        Dim strMHXPath As String
        Dim strMHXCommand, strValues As String
        Dim strCommunicationDirectory As String
        Dim strPmmoutMsgs(), strPmmoutMsg As String
        Dim strCommStatus As String = ""
        Dim strMessage As String = ""


        Try

            ' With an external DB path the working directory becomes CommunicationDirectory +
            ' DBExtPath + "\", and the database is opened there; otherwise CommunicationDirectory
            ' itself is used.
            If CalnoRix.Utilities.CalnoRixRegReader.isUsingDBExtPath Then
                strCommunicationDirectory = CalnoRix.Utilities.CalnoRixRegReader.DBExtPath
                If strCommunicationDirectory.Substring(strCommunicationDirectory.Length - 1) <> "\" Then

                    strCommunicationDirectory = strCommunicationDirectory & "\"
                End If
                strCommunicationDirectory = CommunicationDirectory + CalnoRix.Utilities.CalnoRixRegReader.DBExtPath + "\"
            Else
                strCommunicationDirectory = CommunicationDirectory
            End If
            strMHXPath = strCommunicationDirectory & "MHXCommStatus.db"
            cnSQLite.Open(strMHXPath)

            ' pmmout.msg is read from CommunicationDirectory itself, not from the DB subfolder,
            ' and deleted after reading.
            strPmmoutMsg = Transfer_FileType(".msg", strCommunicationDirectory, CommunicationDirectory)
            If File.Exists(CommunicationDirectory + "pmmout.msg") Then
                File.Delete(CommunicationDirectory + "pmmout.msg")
            End If
            ' Transfer_FileType puts a line break before every line, so the first piece is empty.
            ' Each piece is trimmed before testing, so leftover line-break characters do not stop
            ' a "Job No" match.
            strPmmoutMsgs = strPmmoutMsg.Split(vbNewLine)

            If (strPmmoutMsgs.Length > 0) Then
                For Each oString As String In strPmmoutMsgs
                    If Left(oString.Trim, 6) = "Job No" Then
                        ' Only the line's last character is kept, so strCommStatus is one letter.
                        ' Substring(0, 1) gives that letter for CommStatus and Show_Desc, and
                        ' Substring(1, Length - 1) gives an empty string for the JobNumber column;
                        ' e.g. "Job No 123 S" gives "S" and an empty JobNumber.
                        strCommStatus = Trim(Right(oString.Trim, 1))
                    End If

                    If Left(oString.Trim, 6) = "Job No" Then
                        strMHXCommand = "INSERT INTO MHXCommStatus (JobNumber, CRNumber, UserID, MessageType, JobStatus, "
                        strMHXCommand &= "DateSent, CommStatus, RecipientMailbox, Message) VALUES( "

                        ' Every inserted row takes its CR number, user, type, status and date from
                        ' the first message in the collection, whichever job the line names.
                        ' Single quotes are doubled so that each value stays inside its quoted SQL
                        ' literal.
                        With objTradeNetMessages.GetItemAt(0)
                            strValues = String.Concat(New String() {"'", strCommStatus.Substring(1, strCommStatus.Length - 1).Trim.Replace("'", "''"), "',"})
                            strValues &= String.Concat(New String() {"'", .CRNumber.Trim.Replace("'", "''"), "',"})
                            strValues &= String.Concat(New String() {"'", .UserID.Trim.Replace("'", "''"), "',"})
                            strValues &= String.Concat(New String() {"'", .MessageType.Trim.Replace("'", "''"), "',"})
                            strValues &= String.Concat(New String() {"'", .MessageStatus.Trim.Replace("'", "''"), "',"})
                            strValues &= String.Concat(New String() {"'", .DateSubmitted.ToString, "',"})
                            strValues &= String.Concat(New String() {"'", strCommStatus.Substring(0, 1).Trim.Replace("'", "''"), "',"})
                            strValues &= String.Concat(New String() {"'", RecipientMailbox.Trim.Replace("'", "''"), "',"})

                            strMessage = Show_Desc(strCommStatus.Substring(0, 1).Trim, .MessageType.Trim)
                            strValues &= String.Concat(New String() {"'", strMessage.Replace("'", "''"), "'"})

                        End With
                        strMHXCommand &= strValues
                        strMHXCommand &= ")"

                        cnSQLite.ExecuteNonQuery(strMHXCommand)

                    End If

                Next
            End If

        Catch ex As Exception
            ' Errors pass to the caller after Finally has closed the connection.
            Throw
        Finally
            cnSQLite.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Creates MHXCommStatus.db with its table when the file is missing, inserts a row per "Job No"
    ''' line as writeXML does, then loads the whole table. The caller's DataSet is replaced only
    ''' when the query runs and returns one.
    ''' </summary>
    Public Shared Sub GetCommStatus(ByVal objTradeNetMessages As QuareVel.UC.TradeNetMessages, _
            ByVal RecipientMailbox As String, ByVal UserMailbox As String, _
            ByVal CommunicationDirectory As String, ByRef objDSMHXCommStatus As DataSet)

        Dim cnSQLite As New SQLite.ADO.CConnection
        Dim objDRMHXCommStatus As DataRow
        Dim cmdMHXCommStatus As New SQLite.ADO.CCommand
        Dim strMHXPath As String
        Dim strMHXCommand, strValues As String
        Dim strCommunicationDirectory As String
        Dim strPmmoutMsgs(), strPmmoutMsg As String
        Dim strCommStatus As String = ""
        Dim strMessage As String = ""

        Try

            If CalnoRix.Utilities.CalnoRixRegReader.isUsingDBExtPath Then
                strCommunicationDirectory = CalnoRix.Utilities.CalnoRixRegReader.DBExtPath
                If strCommunicationDirectory.Substring(strCommunicationDirectory.Length - 1) <> "\" Then

                    strCommunicationDirectory = strCommunicationDirectory & "\"
                End If
                strCommunicationDirectory = CommunicationDirectory + CalnoRix.Utilities.CalnoRixRegReader.DBExtPath + "\"
            Else
                strCommunicationDirectory = CommunicationDirectory
            End If


            strMHXPath = strCommunicationDirectory & "MHXCommStatus.db"
            ' The database and its table are created on first use, which is why this method runs
            ' before writeXML during a send.
            If Not File.Exists(strMHXPath) Then
                CreateMHXDB(strMHXPath)
            End If
            cnSQLite.Open(strMHXPath)


            strPmmoutMsg = Transfer_FileType(".msg", strCommunicationDirectory, CommunicationDirectory)

            If File.Exists(CommunicationDirectory + "pmmout.msg") Then
                File.Delete(CommunicationDirectory + "pmmout.msg")
            End If
            strPmmoutMsgs = strPmmoutMsg.Split(vbNewLine)

            If (strPmmoutMsgs.Length > 0) Then
                For Each oString As String In strPmmoutMsgs
                    If Left(oString.Trim, 6) = "Job No" Then
                        strCommStatus = Trim(Right(oString.Trim, 1))
                    End If

                    If Left(oString.Trim, 6) = "Job No" Then
                        strMHXCommand = "INSERT INTO MHXCommStatus (JobNumber, CRNumber, UserID, MessageType, JobStatus, "
                        strMHXCommand &= "DateSent, CommStatus, RecipientMailbox, Message) VALUES( "

                        With objTradeNetMessages.GetItemAt(0)
                            strValues = String.Concat(New String() {"'", strCommStatus.Substring(1, strCommStatus.Length - 1).Trim.Replace("'", "''"), "',"})
                            strValues &= String.Concat(New String() {"'", .CRNumber.Trim.Replace("'", "''"), "',"})
                            strValues &= String.Concat(New String() {"'", .UserID.Trim.Replace("'", "''"), "',"})
                            strValues &= String.Concat(New String() {"'", .MessageType.Trim.Replace("'", "''"), "',"})
                            strValues &= String.Concat(New String() {"'", .MessageStatus.Trim.Replace("'", "''"), "',"})
                            strValues &= String.Concat(New String() {"'", .DateSubmitted.ToString, "',"})
                            strValues &= String.Concat(New String() {"'", strCommStatus.Substring(0, 1).Trim.Replace("'", "''"), "',"})
                            strValues &= String.Concat(New String() {"'", RecipientMailbox.Trim.Replace("'", "''"), "',"})

                            strMessage = Show_Desc(strCommStatus.Substring(0, 1).Trim, .MessageType.Trim)
                            strValues &= String.Concat(New String() {"'", strMessage.Replace("'", "''"), "'"})
                        End With
                        strMHXCommand &= strValues
                        strMHXCommand &= ")"

                        cnSQLite.ExecuteNonQuery(strMHXCommand)

                    End If

                Next
            End If

            ' SELECT * returns the rows of all earlier sends too, not only this one.
            strMHXCommand = "SELECT * FROM MHXCommStatus"

            With cmdMHXCommStatus
                .CreateCommand(cnSQLite, strMHXCommand)
                If .Execute Then
                    If .DataSet IsNot Nothing Then
                        objDSMHXCommStatus = .DataSet
                    End If
                End If
            End With

        Catch ex As Exception
            Throw
        Finally
            cnSQLite.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Returns the lines of CommunicationDirectory &amp; "pmmout" &amp; strFileType, each preceded
    ''' by a line break, so lines "A" and "B" give vbNewLine + "A" + vbNewLine + "B". A missing file
    ''' gives the empty string.
    ''' </summary>
    Public Shared Function Transfer_FileType(ByVal strFileType As String, ByVal strAddPath As String, ByVal CommunicationDirectory As String) As String

        Dim strFileName As String = ""
        Dim strPmmoutMsg As String = ""
        Dim strLine As String = ""

        strFileName = CommunicationDirectory & "pmmout" & strFileType
        If File.Exists(strFileName) Then
            Using sr As StreamReader = File.OpenText(strFileName)
                Do While sr.EndOfStream = False

                    strLine = sr.ReadLine()
                    strPmmoutMsg = strPmmoutMsg + vbNewLine + strLine
                Loop
            End Using
        End If


        Return strPmmoutMsg

    End Function

    ''' <summary>
    ''' Maps a one-letter status and the first six characters of the message type to display text.
    ''' For "S", "Q" and "R" the text depends on the type code, e.g. ("S", "OUTDEC...") gives
    ''' "Outward Declaration Rec'd". "P", "T", "U", "V" and "W" ignore the type. Any other letter,
    ''' or a type code not listed under its letter, gives the empty string.
    ''' </summary>
    Public Shared Function Show_Desc(ByVal CommStatus As String, ByVal DocMessageType As String) As String

        Dim strMessage As String = ""
        Dim strDesc As String = ""
        Dim strDocType As String

        strDocType = Mid(DocMessageType, 1, 6)
        Select Case CommStatus
            Case "S"
                Select Case strDocType
                    Case "OUTDEC", "OUTUPD"
                        strMessage = "Outward Declaration Rec'd"
                    Case "INPDEC", "INPUPD"
                        strMessage = "Inward Non-payment Rec'd"
                    Case "INDNTC"
                        strMessage = "Inward Payment Rec'd"
                    Case "TNPDEC", "TNPUPD"
                        strMessage = "Transhipment Movement Rec'd"
                    Case "DELNTC"
                        strMessage = "Delivery Notification"
                End Select

            Case "P"
                strMessage = "Request Not Processed"

            Case "Q"
                Select Case strDocType
                    Case "OUTDEC", "OUTUPD"
                        strMessage = "Missing Outward"
                    Case "INPDEC", "INPUPD"
                        strMessage = "Missing Inward Non-payment"
                    Case "INDNTC"
                        strMessage = "Missing Inward Payment"
                    Case "TNPDEC", "TNPUPD"
                        strMessage = "Missing Transhipment Movement"
                    Case "DELNTC"
                        strMessage = "Missing Delivery Notification"
                End Select

            Case "R"
                Select Case strDocType
                    Case "OUTDEC", "OUTUPD"
                        strMessage = "Missing Outward Accepted"
                    Case "INPDEC", "INPUPD"
                        strMessage = "Missing Inward Non-payment Accepted"
                    Case "INDNTC"
                        strMessage = "Missing Inward Payment Accepted"
                    Case "TNPDEC", "TNPUPD"
                        strMessage = "Missing Transhipment Movement Accepted"
                    Case "DELNTC"
                        strMessage = "Missing Delivery Notification Accepted"
                End Select

            Case "T"
                strMessage = "Request Accepted"

            Case "U"
                strMessage = "Live Notification Generated"

            Case "V"
                strMessage = "Live Notification Rec'd"

            Case "W"
                strMessage = "Missing Live Notification Rec'd"
        End Select

        Show_Desc = strMessage

    End Function

End Class
