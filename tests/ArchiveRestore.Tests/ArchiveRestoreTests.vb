Imports System.IO
Imports CalnoRix.ArchiveRestore

''' <summary>
''' Archive and Restore of the main window's Tools menu (frmMain's Archieve.Click and
''' Restore.Click): received permits go into a zip file and come back from it.
''' </summary>
Public Class ArchiveRestoreTests
    Implements IDisposable

    Private ReadOnly mstrDirectory As String = Path.Combine(Path.GetTempPath, "ArchiveRestoreTests" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(mstrDirectory, "TEMP"))
        ' Restore empties the user's temp folder (TEMP) when it ends: here a folder of the test's own.
        Environment.SetEnvironmentVariable("TEMP", Path.Combine(mstrDirectory, "TEMP"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(mstrDirectory, True)
    End Sub

    ''' <summary>
    ''' Filters today's received messages, selects them all (or as objSelect does) and archives them
    ''' into strZip.
    ''' </summary>
    Private Shared Function Archive(ByVal strZip As String, ByVal strNo As String, Optional ByVal objSelect As Action(Of frmArchive) = Nothing) As List(Of String)
        ' As frmMain.Archieve_Click opens it.
        Dim frm As New frmArchive
        frm.LabelCRNumber = CRNumber
        frm.LabelUserID = UserID
        frm.UserMailbox = "MBX0019"
        frm.RecipientMailbox = "TRADENET"
        frm.Bind_Controls()
        Try
            frm.Show()
            Return WithDialogs(strZip, Sub()
                                           If objSelect Is Nothing Then
                                               Click(frm, "btnFilter")
                                               Assert.Equal(2, Grid(frm, "dgvList").RowCount)
                                               Click(frm, "btnAAR")
                                           Else
                                               objSelect(frm)
                                           End If
                                           Click(frm, "btnBrowse")
                                           Click(frm, "btnArchive")
                                       End Sub, Function() frm.Controls.Find("lblStatus", True)(0).Text.StartsWith("Done"), strNo)
        Finally
            frm.Close()
        End Try
    End Function

    ''' <summary>Opens the restore screen as frmMain.Restore_Click does and unpacks strZip into its list.</summary>
    Private Shared Function OpenRestore(ByVal strZip As String) As frmRetsore
        Dim frm As New frmRetsore
        frm.LabelCRNumber = CRNumber
        frm.LabelUserID = UserID
        frm.Bind_Controls()
        frm.Show()
        WithDialogs(strZip, Sub()
                                Click(frm, "btnExtractDirBrowse")
                                Click(frm, "btnUnzip")
                            End Sub, Function() frm.Controls.Find("lblStatus", True)(0).Text = "Extract archive completed.")
        Return frm
    End Function

    <Fact>
    Public Sub ArchiveZipsTheSelectedPermitsAndDeletesTheirRowsOnlyWhenConfirmed()
        Dim strJobA As String = NewJobNumber(), strJobB As String = NewJobNumber()
        StorePermits(strJobA, strJobB)

        ' Answering No to the delete question archives and keeps the rows.
        Dim strKept As String = Path.Combine(mstrDirectory, "kept.zip")
        Assert.Contains(Archive(strKept, "deleted after archive"), Function(s) s.Contains("Archived successfully"))
        Assert.Equal(2, JobRows(strJobA))

        Dim strZip As String = Path.Combine(mstrDirectory, "archive.zip")
        Archive(strZip, Nothing)
        Using objZip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(strZip)
            Assert.Equal({strJobA & ".xml", strJobB & ".xml"}, objZip.EntryFileNames.OrderBy(Function(s) s).ToArray)
        End Using
        Assert.Equal(0, JobRows(strJobA))
        Assert.Equal(0, JobRows(strJobB))
    End Sub

    ''' <summary>Selects the row of job strJobNumber alone in the grid and presses strButton.</summary>
    Private Shared Sub Move(ByVal frm As frmArchive, ByVal strGrid As String, ByVal strJobNumber As String, ByVal strButton As String)
        Dim dgv As DataGridView = Grid(frm, strGrid)
        dgv.ClearSelection()
        dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = strJobNumber).Selected = True
        Click(frm, strButton)
    End Sub

    <Fact>
    Public Sub ArchiveTakesOnlyThePermitsSelectedSinceTheLastFilter()
        Dim strJobA As String = NewJobNumber(), strJobB As String = NewJobNumber()
        StorePermits(strJobA, strJobB)
        Dim strZip As String = Path.Combine(mstrDirectory, "archive.zip")
        ' Both selected, then a new filter empties the selection, and job A alone is selected.
        Archive(strZip, Nothing, Sub(frm)
                                     Click(frm, "btnFilter")
                                     Click(frm, "btnAAR")
                                     Click(frm, "btnFilter")
                                     Move(frm, "dgvList", strJobA, "btnAR")
                                 End Sub)
        Using objZip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(strZip)
            Assert.Equal({strJobA & ".xml"}, objZip.EntryFileNames.ToArray)
        End Using
        Assert.Equal(0, JobRows(strJobA))
        Assert.Equal(2, JobRows(strJobB))
    End Sub

    <Fact>
    Public Sub ArchiveOfAllUsersTakesTheSelectedPermitsOfOtherUsers()
        Dim strJobA As String = NewJobNumber(), strJobB As String = NewJobNumber(), strJobC As String = NewJobNumber()
        StorePermits(strJobA, strJobB, strJobC)
        For Each strTable As String In {"TTEC_TED_TRADENET_MESSAGE", "TTEC_TED_HEADER"}
            Sql("UPDATE " & strTable & " SET User_ID = 'ARCOTHER19' WHERE Job_Number IN (@p0, @p1)", strJobB, strJobC)
        Next
        Dim strZip As String = Path.Combine(mstrDirectory, "archive.zip")
        ' All users' permits selected, then job C (another user's) moved back.
        Archive(strZip, Nothing, Sub(frm)
                                     Dim cmbUserID As Control = frm.Controls.Find("cmbUserID", True)(0)
                                     cmbUserID.Text = "ALL"
                                     GetType(Control).GetMethod("OnValidated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cmbUserID, {EventArgs.Empty})
                                     Click(frm, "btnFilter")
                                     Click(frm, "btnAAR")
                                     Move(frm, "dgvSelected", strJobC, "btnRL")
                                 End Sub)
        Using objZip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(strZip)
            Assert.Equal({strJobA & ".xml", strJobB & ".xml"}, objZip.EntryFileNames.OrderBy(Function(s) s).ToArray)
        End Using
        Assert.Equal(0, JobRows(strJobB))
        Assert.Equal(2, JobRows(strJobC))
    End Sub

    <Fact>
    Public Sub RestoreWritesBackTheFileOfEachSelectedRow()
        Dim strJobA As String = NewJobNumber(), strJobB As String = NewJobNumber()
        StorePermits(strJobA, strJobB)
        Dim strZip As String = Path.Combine(mstrDirectory, "archive.zip")
        Archive(strZip, Nothing)

        Dim frm As frmRetsore = OpenRestore(strZip)
        Try
            Dim dgvAvailable As DataGridView = Grid(frm, "dgvAvailable")
            Assert.Equal(2, dgvAvailable.RowCount)
            ' The second listed row alone.
            Dim strSelected As String = CStr(dgvAvailable.Rows(1).Cells("JobNumber").Value)
            Dim strOther As String = If(strSelected = strJobA, strJobB, strJobA)
            dgvAvailable.ClearSelection()
            dgvAvailable.Rows(1).Selected = True
            Click(frm, "btnAR")
            Assert.Contains(WithDialogs(Nothing, Sub() Click(frm, "btnRestore"), Function() True), Function(s) s.Contains("restored successfully"))
            Assert.Equal(2, JobRows(strSelected))
            Assert.Equal(0, JobRows(strOther))

            ' Then the rest: both permits are back.
            Click(frm, "btnAAR")
            WithDialogs(Nothing, Sub() Click(frm, "btnRestore"), Function() True)
            Assert.Equal(2, JobRows(strOther))
            Assert.Equal("IPTPMT", Sql("SELECT Message_Type FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", strOther).Rows(0)(0))
        Finally
            frm.Close()
        End Try
    End Sub

End Class
