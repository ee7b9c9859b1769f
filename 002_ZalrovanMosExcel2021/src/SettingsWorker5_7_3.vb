' Protects the ViewFixedFormat registry value and the PDF and XPS files a task exports to the
' user's Documents folder. Backup snapshots the registry value per mode and, in WorkingPath mode
' only, copies matching exported files into the backup work path; Remove sets the value to 1.
' Restore writes the snapshot back, then either deletes the exported files in User mode or copies
' the backed-up ones over Documents in WorkingPath mode. File work is skipped whenever no snapshot
' exists for the mode.
Imports System.IO
Imports Zalrovan.Mos.Mos2021.Core

Public Class SettingsWorker5_7_3
    Inherits AbstractSettingsWorker

    Private Class Values
        Public ViewFixedFormat As Integer
    End Class

    ''' <summary>
    ''' Extra base names whose exported files are deleted on a User-mode restore, on top of the two
    ''' constants below; they are never backed up.
    ''' </summary>
    Private Shared ReadOnly FileNameList As New List(Of String)(New String() {"e5-7-3", "e5-7_セミナー申込状況_bp"})
    Private Shared _userValues As Values
    Private Shared _workValues As Values

    Private Const RealFileName As String = "申込状況_bp"
    Private Const PracticeFileName As String = "申込状況_bp"
    Private Const PDFExtension As String = ".pdf"
    Private Const XPSExtension As String = ".xps"

    Protected Overrides Sub BackupSettingsInner(mode As AbstractSettingsWorker.RestoreMode)
        Dim regInfoViewFixedFormat As RegistoryInfo(Of Integer) = ExcelRegistry(Of Integer).ViewFixedFormat.GetRegistoryInfo()
        Dim backupValues As New Values() With {
            .ViewFixedFormat = regInfoViewFixedFormat.Value
        }
        Select Case mode
            Case AbstractSettingsWorker.RestoreMode.User
                _userValues = backupValues
            Case AbstractSettingsWorker.RestoreMode.WorkingPath
                _workValues = backupValues
        End Select

        ' User mode keeps only the registry snapshot; exported files are saved for WorkingPath
        ' alone.
        If mode = AbstractSettingsWorker.RestoreMode.User Then
            Return
        End If

        BackupFile(RealFileName)
        BackupFile(PracticeFileName)
    End Sub

    Protected Overrides Sub RemoveBackupSettingsInner(mode As AbstractSettingsWorker.RestoreMode)
        Select Case mode
            Case AbstractSettingsWorker.RestoreMode.User
                _userValues = Nothing
            Case AbstractSettingsWorker.RestoreMode.WorkingPath
                _workValues = Nothing
        End Select
    End Sub

    Protected Overrides Sub RemoveSettingsInner()
        ExcelRegistry(Of Integer).ViewFixedFormat.SetValueToRegistry(1)
    End Sub

    Protected Overrides Sub RestoreSettingsInner(mode As AbstractSettingsWorker.RestoreMode)
        Dim restoreValues As Values = Nothing
        Select Case mode
            Case AbstractSettingsWorker.RestoreMode.User
                restoreValues = _userValues
            Case AbstractSettingsWorker.RestoreMode.WorkingPath
                restoreValues = _workValues
        End Select
        If restoreValues Is Nothing Then
            Return
        End If

        ExcelRegistry(Of Integer).ViewFixedFormat.SetValueToRegistry(restoreValues.ViewFixedFormat)

        ' User mode clears every exported copy; WorkingPath copies back the files saved at backup,
        ' overwriting same-named ones in Documents.
        Select Case mode
            Case AbstractSettingsWorker.RestoreMode.User
                DeleteFile(RealFileName)
                DeleteFile(PracticeFileName)
                For Each _fileName As String In FileNameList
                    DeleteFile(_fileName)
                Next
            Case AbstractSettingsWorker.RestoreMode.WorkingPath
                RestoreFile(RealFileName)
                RestoreFile(PracticeFileName)
        End Select
    End Sub

    Private Sub DeleteFile(fileName As String)
        Dim myDocPath As New DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
        ' The base name gets each fixed extension, e.g. "e5-7-3" becomes "e5-7-3.pdf" and then
        ' "e5-7-3.xps"; with no wildcard in the pattern, GetFiles finds just that file if present.
        Dim pdfFileName As String = Path.GetFileNameWithoutExtension(fileName) & PDFExtension
        For Each fi As FileInfo In myDocPath.GetFiles(pdfFileName)
            FileUtility.DeleteFile(fi)
        Next
        Dim xpsFileName As String = Path.GetFileNameWithoutExtension(fileName) & XPSExtension
        For Each fi As FileInfo In myDocPath.GetFiles(xpsFileName)
            FileUtility.DeleteFile(fi)
        Next
    End Sub

    Private Sub RestoreFile(fileName As String)
        ' Without the backup folder there is nothing to copy, and the folder is not created here.
        If Not Me.GetBackupWorkPath().Exists Then
            Return
        End If

        Dim myDocPath As New DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))

        Dim pdfFileName As String = Path.GetFileNameWithoutExtension(fileName) & PDFExtension
        For Each sourceFile As FileInfo In GetBackupWorkPath().GetFiles(pdfFileName)
            Dim destinationFile As New FileInfo(Path.Combine(myDocPath.FullName, sourceFile.Name))
            ' Exists is rechecked because a listed file may be gone by copy time; CopyTo
            ' overwrites the destination in Documents.
            If sourceFile.Exists() Then
                If sourceFile.IsReadOnly Then
                    sourceFile.IsReadOnly = False
                End If
                sourceFile.CopyTo(destinationFile.FullName, True)
            End If
        Next

        Dim xpsFileName As String = Path.GetFileNameWithoutExtension(fileName) & XPSExtension
        For Each sourceFile As FileInfo In GetBackupWorkPath().GetFiles(xpsFileName)
            Dim destinationFile As New FileInfo(Path.Combine(myDocPath.FullName, sourceFile.Name))
            If sourceFile.Exists() Then
                If sourceFile.IsReadOnly Then
                    sourceFile.IsReadOnly = False
                End If
                sourceFile.CopyTo(destinationFile.FullName, True)
            End If
        Next

    End Sub

    Private Sub BackupFile(fileName As String)
        ' The backup work path must already exist; it is not created here, so when it is missing
        ' the exported files are not saved.
        If Not Me.GetBackupWorkPath().Exists Then
            Return
        End If

        Dim myDocPath As New DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
        Dim pdfFileName As String = Path.GetFileNameWithoutExtension(fileName) & PDFExtension
        For Each targetFile As FileInfo In myDocPath.GetFiles(pdfFileName)
            Dim destinationFile As New FileInfo(Path.Combine(GetBackupWorkPath().FullName, targetFile.Name))
            ' The read-only flag is cleared on the Documents file itself before it is copied over
            ' any earlier backup.
            If targetFile.Exists Then
                If targetFile.IsReadOnly Then
                    targetFile.IsReadOnly = False
                End If
                targetFile.CopyTo(destinationFile.FullName, True)
            End If
        Next

        Dim xpsFileName As String = Path.GetFileNameWithoutExtension(fileName) & XPSExtension
        For Each targetFile As FileInfo In myDocPath.GetFiles(xpsFileName)
            Dim destinationFile As New FileInfo(Path.Combine(GetBackupWorkPath().FullName, targetFile.Name))
            If targetFile.Exists Then
                If targetFile.IsReadOnly Then
                    targetFile.IsReadOnly = False
                End If
                targetFile.CopyTo(destinationFile.FullName, True)
            End If
        Next
    End Sub
End Class
