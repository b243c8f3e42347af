#Region " Imports "

Imports System.IO
Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports System.Management
Imports System.Net.Mail
Imports System.Net

#End Region

Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

#Region " Types and Constants "
    ''' <summary>
    ''' Fixed command frames kept as shared byte arrays. All of them share the same first four bytes
    ''' and the same last byte, and each On/Off pair differs only in the byte before the last.
    ''' </summary>
    Private Class Commands
        Public Shared IcomGetFreq As Byte() = {&HFE, &HFE, &H6E, &HE0, &H3, &HFD}
        Public Shared IcomGetTxStatus As Byte() = {&HFE, &HFE, &H6E, &HE0, &H1C, &H0, &HFD}
        Public Shared IcomSetTxOn As Byte() = {&HFE, &HFE, &H6E, &HE0, &H1C, &H0, &H1, &HFD}
        Public Shared IcomSetTxOff As Byte() = {&HFE, &HFE, &H6E, &HE0, &H1C, &H0, &H0, &HFD}
        Public Shared IcomGetMode As Byte() = {&HFE, &HFE, &H6E, &HE0, &H4, &HFD}
        Public Shared IcomSetCwMode As Byte() = {&HFE, &HFE, &H6E, &HE0, &H6, &H3, &HFD}

        ''' <summary>
        ''' The 7200 frames are one byte shorter than the 7600, 7410 and 9100 frames, which differ
        ''' from one another only in their eighth byte.
        ''' </summary>
        Public Shared IcomSetUsbOn7200 As Byte() = {&HFE, &HFE, &H6E, &HE0, &H1A, &H3, &H23, &H3, &HFD}
        Public Shared IcomSetUsbOff7200 As Byte() = {&HFE, &HFE, &H6E, &HE0, &H1A, &H3, &H23, &H0, &HFD}
        Public Shared IcomSetUsbOn7600 As Byte() = {&HFE, &HFE, &H6E, &HE0, &H1A, &H5, &H0, &H30, &H3, &HFD}
        Public Shared IcomSetUsbOff7600 As Byte() = {&HFE, &HFE, &H6E, &HE0, &H1A, &H5, &H0, &H30, &H0, &HFD}

        Public Shared IcomSetUsbOn7410 As Byte() = {&HFE, &HFE, &H6E, &HE0, &H1A, &H5, &H0, &H38, &H3, &HFD}
        Public Shared IcomSetUsbOff7410 As Byte() = {&HFE, &HFE, &H6E, &HE0, &H1A, &H5, &H0, &H38, &H0, &HFD}
        Public Shared IcomSetUsbOn9100 As Byte() = {&HFE, &HFE, &H6E, &HE0, &H1A, &H5, &H0, &H56, &H3, &HFD}
        Public Shared IcomSetUsbOff9100 As Byte() = {&HFE, &HFE, &H6E, &HE0, &H1A, &H5, &H0, &H56, &H0, &HFD}

    End Class

#End Region

#Region " Data "

#End Region

#Region " Event Procedures "


    ''' <summary>
    ''' Reads a version file from the web, expected as version,download address, and offers to fetch
    ''' and run the new installer. Any version text that differs from the running one counts as an
    ''' update, so an older version on the server also prompts.
    ''' </summary>
    Private Sub CheckForUpdatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click

        Dim VersionData As String
        Dim VersionInfo() As String

        Try

            ' The wait cursor is reset on both the success and failure paths before any message
            ' box appears.
            Cursor.Current = Cursors.WaitCursor

            Dim VersionRequest As WebRequest = WebRequest.Create("http://www.vendor.example/ider2012/iderversion.txt")

            Dim VersionResponse As WebResponse = VersionRequest.GetResponse
            Dim VersionStream As Stream = VersionResponse.GetResponseStream
            Dim VersionReader As New StreamReader(VersionStream)

            VersionData = VersionReader.ReadToEnd
            VersionReader.Close()
            VersionStream.Close()

            Cursor.Current = Cursors.Default

        Catch ex As Exception

            Cursor.Current = Cursors.Default
            MsgBox("Error Obtaining Version from Web", MsgBoxStyle.Information,  _
            Application.ProductName)

            Exit Sub
        End Try

        ' Split keeps every comma field, so field 0 is the version and field 1 the download
        ' address. Further fields are ignored.
        If VersionData.Length > 0 And VersionData.Contains(",") Then
            VersionInfo = Split(VersionData, ",")
        Else
            MsgBox("Read invalid data from website.", MsgBoxStyle.OkOnly, MyProductName)
            Exit Sub
        End If

        If VersionInfo(0) <> Application.ProductVersion.Substring(0, 5) Then
            If MsgBox("Version '" & VersionInfo(0) & "' is available. " _
            & "Download ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, _
             Application.ProductName) = MsgBoxResult.Yes Then

                Dim DownloadedFile As String
                Try

                    ' Downloads go to a Downloads folder under My Documents, which is created on
                    ' first use. If it cannot be created, the update ends with a message pointing
                    ' to the website.
                    If My.Computer.FileSystem.DirectoryExists(My.Computer.FileSystem. _
                    SpecialDirectories.MyDocuments & "\Downloads") = False Then
                        My.Computer.FileSystem.CreateDirectory( _
                                            My.Computer.FileSystem. _
                                            SpecialDirectories.MyDocuments & _
                                            "\Downloads")
                    End If
                Catch ex As Exception
                    MsgBox("Error Finding/Creating Downloads Folder" & vbCr & vbCr & _
                           ex.Message & vbCr & vbCr & _
                           "Please visit the website to download the new version.", _
                           MsgBoxStyle.OkOnly, MyProductName)
                    Exit Sub
                End Try

                ' The file name embeds the trimmed version field, so each version downloads to its
                ' own file.
                DownloadedFile = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Downloads\RenriRexCwIdentV" & VersionInfo(0).Trim & ".exe"
                Try
                    ' No user name or password is sent. The progress dialog is shown and an
                    ' existing file of the same name is overwritten. Cancelling in the dialog
                    ' throws and ends in the network error message.
                    My.Computer.Network.DownloadFile( _
                                    VersionInfo(1), DownloadedFile, _
                                    "", "", True, 10, True)

                Catch ex As Exception

                    MsgBox( _
                     "Network Error : " & ex.Message, _
                     MsgBoxStyle.Information, MyProductName)
                    Exit Sub
                End Try

                If My.Computer.FileSystem.FileExists(DownloadedFile) Then

                    Try
                        System.Diagnostics.Process.Start(DownloadedFile)
                        ' Exiting through the menu item's click runs the same CloseApp shutdown as
                        ' the Exit menu. If Process.Start throws, this line is skipped and the
                        ' program stays open.
                        ExitToolStripMenuItem.PerformClick()
                    Catch ex As Exception
                        MsgBox("Error starting " & DownloadedFile & vbCr & vbCr & ex.Message, MsgBoxStyle.Information, MyProductName)
                    End Try
                Else
                    MsgBox("Error downloading file.", MsgBoxStyle.Information, MyProductName)
                End If
            End If
        Else
            MsgBox("Your software is up to date.", MsgBoxStyle.Information, _
            Application.ProductName)
        End If
    End Sub

    Private Sub EmailRenriRexSoftwareToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmailRenriRexSoftwareToolStripMenuItem.Click
        System.Diagnostics.Process.Start("http://www.vendor.example/sendemail/contactform.aspx")
    End Sub
    Private Sub HelpToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem1.Click
        ' A new, unshown form is the help window's parent. The help file must sit in the program's
        ' startup folder, and it opens at topic id 10.
        Dim NewForm As New Form

        Help.ShowHelp(NewForm, Application.StartupPath & "\CwIdentifier2012.chm", HelpNavigator.TopicId, "10")
    End Sub
    Private Sub RevisionHistoryTroubleReportsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RevisionHistoryTroubleReportsToolStripMenuItem.Click
        System.Diagnostics.Process.Start("http://www.vendor.example/Ider2012/FullCwRevison.aspx")
    End Sub

    ''' <summary>
    ''' Keeps the debug log bounded: past 20000 characters it is emptied at once rather than
    ''' trimmed. Clearing raises TextChanged again with length 0, which takes the else branch.
    ''' </summary>
    Private Sub txtDebug_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDebug.TextChanged
        'If length is over 20000 then clear out the field
        If txtDebug.TextLength > 20000 Then

            txtDebug.Text = ""

        Else

            ' Moving the caret to the end before ScrollToCaret keeps the newest text in view.
            txtDebug.SelectionStart = txtDebug.TextLength
            txtDebug.ScrollToCaret()

        End If
    End Sub

#End Region

End Class
