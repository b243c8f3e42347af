#Region "IMPORTS"
Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Runtime
Imports System.IO
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Text
Imports System.Diagnostics
Imports System.Data
Imports System.Data.OleDb

#End Region
''' <summary>
''' Form where a user signs in to the license server, sees the computers registered to the account,
''' adds this computer, removes one, or starts a purchase. Every database method uses
''' ConnectionString, which stays empty until Load has decoded it, so none of them can run before
''' the form has loaded. GetLicenses is the common refresh step; the add, delete and free-license
''' paths all call it again so the list and buttons match the database.
''' </summary>
Public Class frmLicenseManager

    ''' <summary>
    ''' Raw id_license_available text from the id_sales row; it is compared as a number through
    ''' Convert.ToInt32 or CType, so a non-numeric value throws there.
    ''' </summary>
    Dim Max_License As String
    ''' <summary>
    ''' Date part of purchase_date for the status label, or "N/A".
    ''' </summary>
    Dim DatePurchased As String
    'embed connection string for security to bypass regedit and hardcoded config file.
    Dim ConnectionString As String
    ''' <summary>
    ''' Encoded text that Load turns into ConnectionString by applying XOR 222 to each character; it
    ''' is never used as it stands.
    ''' </summary>
    Dim encConnectionString As String = "Ž¬±¨·º»¬ã" & ChrW(&HAD) & "¯²±²»º¼åþš¿ª¿þ" & ChrW(&H8D) & "±«¬½»ã¬©³¿½º±°¿²ºðº¼ðêëìëêæïð¶±" & ChrW(&HAD) & "ª»º¬»" & ChrW(&HAD) & "±«¬½»ð½±³åþ—°·ª·¿²þ" & ChrW(&H9D) & "¿ª¿²±¹ã¬©³¿½º±°¿²ºåþ‹" & ChrW(&HAD) & "»¬þ—šã¬©³¿½º±°¿²ºåþŽ¿" & ChrW(&HAD) & ChrW(&HAD) & "©±¬ºã’«½§˜»¬¹·»ïçëìåŠ·³»±«ªãéå"

#Region "EVENTS"

    Private Sub frmLicenseManager_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveWindowPos(Me) 'This must go first to get current location
        ' The form is disposed while it closes, so each later showing needs a fresh instance.
        Me.Dispose()
    End Sub

    Private Sub frmLicenseManager_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Counterpart of the SaveWindowPos call made in FormClosing.
        GetWindowPos(Me)

        Dim TempString As String = ""
        Dim ConString() As Char
        Dim n As Integer
        ' XOR with a fixed key undoes itself, so the same 222 that encoded each character decodes
        ' it; for example 65 Xor 222 = 159 and 159 Xor 222 = 65. Asc and Chr go through the
        ' current ANSI code page, so each character must map to the same code both ways for the
        ' text to come back intact.
        ConString = encConnectionString.ToCharArray()
        For n = 0 To ConString.Length - 1
            Dim intAscChar As Integer = Asc(ConString(n))
            intAscChar = intAscChar Xor 222
            TempString = TempString & Chr(intAscChar)
        Next n
        ConnectionString = TempString

        'get settings
        chkRememberLogin.Checked = CBool(GetSetting(Application.ProductName, "License", "SaveLogOn", CStr(True)))

        ' SaveLogOn defaults to "True", so on a first run the stored email and password, if any,
        ' are loaded; CBool reads back the "True"/"False" text that SaveSetting wrote.
        If chkRememberLogin.Checked = True Then
            txtEmail.Text = GetSetting(Application.ProductName, "License", "Email", "").Trim()
            txtPassword.Text = GetSetting(Application.ProductName, "License", "LogOnPassword", "").Trim()
        End If

        ' ShowPassword defaults to "False", so the password starts masked.
        chkShowPassword.Checked = CBool(GetSetting(Application.ProductName, "License", "ShowPassword", CStr(False)))

        If chkShowPassword.Checked = True Then
            txtPassword.UseSystemPasswordChar = False
        Else
            txtPassword.UseSystemPasswordChar = True
        End If
    End Sub

    ''' <summary>
    ''' Trims both boxes in place, so every later reader of txtEmail and txtPassword sees trimmed
    ''' text. Returns False when either box is empty or when the MailAddress constructor rejects the
    ''' email format (the object is only built as a check), and True otherwise.
    ''' </summary>
    Private Function VetLogIn() As Boolean


        txtEmail.Text = txtEmail.Text.Trim()
        txtPassword.Text = txtPassword.Text.Trim()

        If txtEmail.Text = "" Or txtPassword.Text = "" Then
            MsgBox("Email and/or Password Fields are Empty.", MsgBoxStyle.Information, Application.ProductName)
            Return False
        End If

        Try
            Dim mAddress As System.Net.Mail.MailAddress
            mAddress = New System.Net.Mail.MailAddress(txtEmail.Text.Trim)
        Catch ex As Exception
            MsgBox("'" & txtEmail.Text & "' does not appear to be a valid email.", MsgBoxStyle.Information, Application.ProductName)
            txtEmail.Focus()
            Return False
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Also reached from the Shown handler through PerformClick when saved credentials are present.
    ''' </summary>
    Private Sub cmdConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdConnect.Click
        If VetLogIn() = False Then Exit Sub
        GetLicenses()
    End Sub

    ''' <summary>
    ''' Runs two queries on one connection. The first reads the id_sales account row by email and
    ''' password hash and supplies the purchase date and the allowed count. The second reads every
    ''' id_license row for the email into the list. The add button is enabled only while the used
    ''' count is below the allowed count and this computer is not already listed with its stored
    ''' key.
    ''' </summary>
    Private Sub GetLicenses()
        Dim query As String 'SQL command string
        ListBox.Items.Clear()

        lblLicenseStatus.Text = ""

        ' The connection is never opened here; Fill opens and closes a closed connection on its
        ' own.
        Dim conn As OleDb.OleDbConnection = New OleDb.OleDbConnection()
        Dim ds As New DataSet()

        conn.ConnectionString = ConnectionString

        'get general license record for master record to find total number of legal licenses
        query = "SELECT * from id_sales where email=? and password COLLATE SQL_Latin1_General_CP1_CS_AS  = ?"

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        'use the query to set up the adapter object to fetch data from the database
        Dim dataadapter As New OleDb.OleDbDataAdapter(query, conn)
        ' OleDb parameters are positional: the "?" names are ignored, and the order of
        ' AddWithValue calls must match the order of the placeholders in the SQL.
        dataadapter.SelectCommand.Parameters.AddWithValue("?", txtEmail.Text.Trim())
        ' The password is sent as its Encrypt hash, so the stored column holds the hex digest and
        ' is compared case-sensitively through the COLLATE clause.
        dataadapter.SelectCommand.Parameters.AddWithValue("?", Encrypt(txtPassword.Text.Trim()))

        'attempt to fills the dataset object based on the data returned from the query which is set in the dataadapter object
        Try
            dataadapter.Fill(ds)
            ' No matching account row means a wrong email or password; the method stops before any
            ' license rows are read.
            If ds.Tables(0).Rows.Count = 0 Then
                MsgBox("No Records Found" & vbCr & vbCr & "Please Check Email and/or Password", MsgBoxStyle.Information, Application.ProductName)
                dataadapter.Dispose()
                ds.Dispose()
                System.Windows.Forms.Cursor.Current = Cursors.Default
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("Unknown Internet / Database Error" & vbCr & vbCr & ex.Message & vbCr & vbCr & "Check your Internet Connection.", MsgBoxStyle.Critical, Application.ProductName)
            dataadapter.Dispose()
            ds.Dispose()
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Exit Sub
        End Try

        ' A purchase_date whose text contains 1/1/1980 is shown as N/A; otherwise only the text
        ' before the first space is kept, which drops the time.
        DatePurchased = ds.Tables(0).Rows(0).Item("purchase_date").ToString()
        If DatePurchased.Contains("1/1/1980") Then
            DatePurchased = "N/A"
        Else
            DatePurchased = DatePurchased.Substring(0, DatePurchased.IndexOf(" "))
        End If
        Max_License = ds.Tables(0).Rows(0).Item("id_license_available").ToString()

        'get individual user license records
        dataadapter = New OleDb.OleDbDataAdapter("SELECT * from id_license where email=?", conn)
        dataadapter.SelectCommand.Parameters.AddWithValue("?", txtEmail.Text.Trim())

        'attempt to fills the dataset object based on the data returned from the query which is set in the dataadapter object
        ds = New DataSet()
        dataadapter.Fill(ds)

        'if the number licenses records is less than max then allow for registration of another computer
        If ds.Tables(0).Rows.Count < Convert.ToInt32(Max_License) Then
            cmdAddComputer.Enabled = True
        Else
            cmdAddComputer.Enabled = False
        End If

        Dim lvi As New ListViewItem
        ' Both arrays have four elements, indexes 0 to 3, one per list column.
        Dim strs(3), fields(3) As String
        Dim i As Integer
        Dim j As Integer

        'the below strings are used to match the fields in the users query return (ds) with the columns in the listbox so they will be equal
        fields(0) = "computer_name"
        fields(1) = "friendly_name"
        fields(2) = "license_key"
        fields(3) = "machine_id"

        'fill the listbox's colums (CompName, FriendlyName, CorrectLicense) with the user's license records 
        For i = 0 To ds.Tables(0).Rows.Count - 1

            ' A row whose computer name equals this machine's name and whose key equals the
            ' locally stored key means this computer is already licensed, so adding is blocked
            ' whatever the count.
            If ds.Tables(0).Rows(i)("computer_name") = My.Computer.Name And _
            ds.Tables(0).Rows(i)("license_key") = GetSetting(Application.ProductName, "License", "License", "") Then
                cmdAddComputer.Enabled = False
            End If

            For j = 0 To 3
                'assign database record fields to their respective string (cell) for display
                strs(j) = ds.Tables(0).Rows(i)(fields(j)).ToString()
                If j = 2 Then 'insert dashes for licence key display
                    ' Dashes go in from the right so earlier positions do not shift: a
                    ' 20-character key "AAAAABBBBBCCCCCDDDDD" becomes "AAAAA-BBBBB-CCCCC-DDDDD".
                    ' The key needs at least 15 characters.
                    strs(j) = strs(j).Insert(15, "-").Insert(10, "-").Insert(5, "-")
                End If
            Next

            'add the strings (cells) to the listbox
            lvi = New ListViewItem(strs) 'Declaration strs array of cells for entire line to be populated at once 
            ListBox.Items.Add(lvi)

        Next

        'display currently used licsense count to screen
        lblLicenseStatus.Text = "Date Purchased : " & DatePurchased & "   (" & ds.Tables(0).Rows.Count.ToString & " license(s) used out of " & Max_License & " available)"


        'Disconnect and release system resources
        System.Windows.Forms.Cursor.Current = Cursors.Default
        dataadapter.Dispose()
        ds.Dispose()
        conn.Dispose()

    End Sub

    ''' <summary>
    ''' ListBox is a ListView; deleting is possible only while a row is selected.
    ''' </summary>
    Private Sub ListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox.SelectedIndexChanged
        Try
            If ListBox.SelectedItems.Count > 0 Then
                cmdDeleteLicense.Enabled = True
            Else
                cmdDeleteLicense.Enabled = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads the selected row's four cells in the column order set by GetLicenses. If the key
    ''' belongs to this computer, confirming clears the stored key and marks the main form
    ''' unlicensed. Otherwise the name and key are shown for confirmation. The matching id_license
    ''' row is then deleted and the list reloaded.
    ''' </summary>
    Private Sub cmdDeleteLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteLicense.Click
        Dim subitem(3) As String
        Try
            For i = 0 To 3
                ' With nothing selected, Item(0) throws, and the catch below reports it.
                subitem(i) = ListBox.SelectedItems.Item(0).SubItems(i).Text
            Next

        Catch ex As Exception
            cmdDeleteLicense.Enabled = False
            MsgBox("No computer is selected." & vbCr & vbCr & "Reselect a computer to delete.", MsgBoxStyle.Information, Application.ProductName)
            Exit Sub
        End Try


        'ogic for current computer setting registry setting for cleaning up registry value for license
        If Replace(subitem(2), "-", "") = GetSetting(Application.ProductName, "License", "License", "") Then
            If MsgBox("Remove this computer from licensed list. Continue ?", MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Application.ProductName) = MsgBoxResult.No Then
                cmdDeleteLicense.Enabled = False
                ListBox.SelectedItems.Clear()
                Exit Sub
            Else
                ' The local key is cleared and LicenseGood is set False before the database delete
                ' runs, so they stay that way even if the delete below fails.
                SaveSetting(Application.ProductName, "License", "License", "")
                frmmain.LicenseGood = False
                frmmain.AppStartTime = Now()
            End If
        Else
            If MsgBox("Remove computer from licensed list? ?" & vbCr & vbCr & "Computer Name : " & subitem(0) & vbCr & vbCr & "License Key : " & subitem(2), MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2, Application.ProductName) = MsgBoxResult.No Then
                cmdDeleteLicense.Enabled = False
                ListBox.SelectedItems.Clear()
                Exit Sub
            End If
        End If


        ' Rows in id_license hold the key without dashes, so the WHERE clause needs the bare form.
        subitem(2) = Replace(subitem(2), "-", "")

        Dim conn As New OleDb.OleDbConnection()
        conn.ConnectionString = ConnectionString
        Dim query1 As String = "DELETE FROM id_license where computer_name = ? and machine_id = ? and license_key = ?" 'SQL command string
        Dim dataadapter1 As New OleDb.OleDbDataAdapter()
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Try
            conn.Open()
            dataadapter1.DeleteCommand = conn.CreateCommand
            dataadapter1.DeleteCommand.CommandText = query1
            ' Positional order is computer_name, machine_id, license_key, which maps to cells 0, 3
            ' and 2.
            dataadapter1.DeleteCommand.Parameters.AddWithValue("?", subitem(0))
            dataadapter1.DeleteCommand.Parameters.AddWithValue("?", subitem(3))
            dataadapter1.DeleteCommand.Parameters.AddWithValue("?", subitem(2))
            dataadapter1.DeleteCommand.ExecuteNonQuery()
            conn.Close()
        Catch ex As Exception
            MsgBox("Internet Connection and/or Database Error" & vbCr & vbCr & ex.Message, MsgBoxStyle.OkOnly, Application.ProductName)
        End Try

        ' Reloads the list whether or not the delete succeeded.
        GetLicenses()

        cmdDeleteLicense.Enabled = False

        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds this computer's license key from the product name and machine id and inserts an
    ''' id_license row for the account. On success it stores the email and key locally, marks the
    ''' main form licensed, removes trial settings and three leftover HKCU subtrees, and reloads the
    ''' list.
    ''' </summary>
    Private Sub cmdAddComputer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddComputer.Click
        Dim Email As String
        Dim conn As OleDb.OleDbConnection = New OleDb.OleDbConnection()
        Dim dataadapter As OleDb.OleDbDataAdapter
        Dim ComputerName As String

        conn.ConnectionString = ConnectionString
        Email = txtEmail.Text.Trim()

        Dim insertCmd As String     'SQL command string

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        '############################################################
        'get machine id
        Dim MachineId As String = GetMachineId()

        ' The key depends only on the product name and GetMachineId, so the same machine always
        ' yields the same key.
        Dim LicenseString As String = Application.ProductName & MachineId
        Dim b() As Byte
        b = System.Text.Encoding.ASCII.GetBytes(LicenseString)

        Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
        Dim hash() As Byte
        ' MD5 gives 16 bytes, which "X2" writes as 32 uppercase hex characters; the first 20 are
        ' kept. These 20 are what GetLicenses splits into four groups of five.
        hash = md5.ComputeHash(b)
        Dim i As Integer
        Dim sb As New StringBuilder(hash.Length)
        For i = 0 To hash.Length - 1
            sb.Append(hash(i).ToString("X2"))
        Next
        Dim LicenseKey As String = sb.ToString().Substring(0, 20)

        '############################################################
        'Begin get hardware farm and computer name
        ComputerName = My.Computer.Name
        Dim Description As String = "Not Available"

        Try
            ' GetValue returns Nothing when the key or value is absent, and calling ToString on
            ' Nothing throws, so the catch supplies the fallback text.
            Description = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\services\LanmanServer\Parameters\", "srvcomment", Nothing).ToString
        Catch ex As Exception
            Description = "Not Available"
        End Try
        If Description = "" Then Description = "Not Available"

        ' With no column list, the five values must follow the column order of id_license: email,
        ' machine id, key, computer name, description.
        insertCmd = "INSERT INTO id_license VALUES (?,?,?,?,?);"
        dataadapter = New OleDb.OleDbDataAdapter()

        Try
            conn.Open()
            dataadapter.InsertCommand = conn.CreateCommand
            dataadapter.InsertCommand.CommandText = insertCmd
            dataadapter.InsertCommand.Parameters.AddWithValue("?", Email)
            dataadapter.InsertCommand.Parameters.AddWithValue("?", MachineId)
            dataadapter.InsertCommand.Parameters.AddWithValue("?", LicenseKey)
            dataadapter.InsertCommand.Parameters.AddWithValue("?", ComputerName)
            dataadapter.InsertCommand.Parameters.AddWithValue("?", Description)
            dataadapter.InsertCommand.ExecuteNonQuery()
            conn.Close()
        Catch ex As Exception
            MsgBox("Internet Connection and/or Database Error" & vbCr & vbCr & ex.Message, MsgBoxStyle.OkOnly, Application.ProductName)
            ' Reloads the list even after a failed insert, so the form shows what the database
            ' actually holds.
            GetLicenses()
            Exit Sub
        End Try

        SaveSetting(Application.ProductName, "License", "Email", txtEmail.Text.Trim)
        SaveSetting(Application.ProductName, "License", "License", LicenseKey)
        frmmain.LicenseGood = True
        frmmain.Text = "RenriRex Automatic Cw Identifier & Pulser"

        'erase any trial or demo registry entries 
        Try
            ' DeleteSetting throws when the entry is missing, so a missing trial entry is ignored.
            DeleteSetting(Application.ProductName, "License", "TrialVersion")
            DeleteSetting(Application.ProductName, "License", "TrialLicense")
        Catch ex As Exception

        End Try
        'attempt to delete all old registry entires
        'first in hive HKEY_CURRENT_USER
        My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\Dalnevo Software(Cw)", False)
        ' The False argument makes DeleteSubKeyTree skip a missing subkey without throwing.
        My.Computer.Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\Microsoft\Version(Cw)", False)
        My.Computer.Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\Google\Mapper(Cw)", False)

        GetLicenses()

    End Sub

    ''' <summary>
    ''' Wired to MouseUp, so only a mouse click on the box saves the choice; the Boolean is stored
    ''' as "True" or "False" text for Load to read back.
    ''' </summary>
    Private Sub chkRememberLogin_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRememberLogin.MouseUp
        SaveSetting(Application.ProductName, "License", "SaveLogOn", chkRememberLogin.Checked)
        UpdateSaveCredentials()
    End Sub

    ''' <summary>
    ''' Both text boxes share this handler, so leaving either box rewrites or removes the saved
    ''' credentials.
    ''' </summary>
    Private Sub txtEmail_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.Leave, txtEmail.Leave
        UpdateSaveCredentials()
    End Sub

    ''' <summary>
    ''' When remembering is on, stores the trimmed email and the password text as typed. When it is
    ''' off, removes both; DeleteSetting throws for missing entries, so that error is swallowed.
    ''' </summary>
    Private Sub UpdateSaveCredentials()
        If chkRememberLogin.Checked = True Then
            SaveSetting(Application.ProductName, "License", "LogOnPassword", txtPassword.Text.Trim)
            SaveSetting(Application.ProductName, "License", "Email", txtEmail.Text.Trim)
        Else
            Try
                DeleteSetting(Application.ProductName, "License", "LogOnPassword")
                DeleteSetting(Application.ProductName, "License", "Email")
            Catch ex As Exception
                'do nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same MouseUp wiring as the remember box; the choice is saved and the mask is applied at
    ''' once.
    ''' </summary>
    Private Sub chkShowPassword_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowPassword.MouseUp
        SaveSetting(Application.ProductName, "License", "ShowPassword", chkShowPassword.Checked)
        If chkShowPassword.Checked = True Then
            txtPassword.UseSystemPasswordChar = False
        Else
            txtPassword.UseSystemPasswordChar = True
        End If
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        'Get the base help path from where the .exe file is located
        Dim frmhelp As New Form
        ' Opens the help file in the program's own folder at the given topic id, using a new
        ' unshown form as the parent.
        Help.ShowHelp(frmhelp, Application.StartupPath & "\CwIdentifier2012.chm", HelpNavigator.TopicId, "70")

    End Sub

    Private Sub txtEmail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        SaveSetting(Application.ProductName, "License", "Email", txtEmail.Text.Trim)

    End Sub

    ''' <summary>
    ''' Purchase flow. It checks that the server is reachable, then looks up the account by email
    ''' only. A missing account is created with zero licenses, and a wrong password stops the flow.
    ''' Accounts already at 8 or more licenses are turned away. Otherwise the user is offered the
    ''' legacy free licenses or sent to the purchase page.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim conn As OleDb.OleDbConnection = New OleDb.OleDbConnection()
        Dim query As String 'SQL command string
        Dim dataadapter As OleDb.OleDbDataAdapter
        Dim ds As New DataSet()

        If VetLogIn() = False Then Exit Sub

        conn.ConnectionString = ConnectionString
        'attempt open connection
        Try
            ' Opening and closing here serves only as a reachability check before the query.
            conn.Open()
        Catch ex As Exception
            MsgBox("Unable to connect to the License Server", MsgBoxStyle.Information, Application.ProductName)
            Exit Sub
        End Try
        'close connection
        conn.Close()


        query = "SELECT * from id_sales where email=?"

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        'opening a connection to the database
        dataadapter = New OleDb.OleDbDataAdapter(query, conn)
        dataadapter.SelectCommand.Parameters.AddWithValue("?", txtEmail.Text.Trim())
        Try
            dataadapter.Fill(ds)
        Catch ex As Exception
            MsgBox("Unknown Internet / Database Error" & vbCr & vbCr & ex.Message & vbCr & vbCr & "Check your Internet Connection.", MsgBoxStyle.Critical, Application.ProductName)
            Exit Sub
        End Try

        Try
            ' When the query returns more than one row, no branch sets Max_License, so it keeps
            ' any value from an earlier call.
            If ds.Tables(0).Rows.Count = 0 Then
                'insert blank record
                If InsertBlankRecord() = False Then
                    Exit Sub
                Else
                    Max_License = "0"
                End If
            ElseIf ds.Tables(0).Rows.Count = 1 And Encrypt(txtPassword.Text.Trim()) <> ds.Tables(0).Rows(0).Item("password").ToString Then
                MsgBox("Invalid Password for '" & txtEmail.Text.Trim() & "'", MsgBoxStyle.Information, Application.ProductName)
                Exit Sub
            ElseIf ds.Tables(0).Rows.Count = 1 And Encrypt(txtPassword.Text.Trim()) = ds.Tables(0).Rows(0).Item("password").ToString Then
                'negotiate max license from registration
                Max_License = ds.Tables(0).Rows(0).Item("id_license_available").ToString()
            End If
        Catch ex As Exception
        End Try

        ' For example, "8" stops here, while "7" continues to the purchase choices.
        If CType(Max_License, Double) > 7 Then
            MsgBox("Please contact RenriRex Software for increasing licensing to more than 8 licenses.", MsgBoxStyle.OkOnly, Application.ProductName)
            Exit Sub
        End If

        Dim querystring As String = "?email=" + txtEmail.Text.Trim() + " &password=" + Encrypt(txtPassword.Text.Trim())
        ' The plain And makes VerifyOldKey run even when Max_License is not zero; AndAlso then
        ' shows the prompt only when both earlier tests hold. The email and key are read from
        ' settings stored under a separate application name. If GiveTwoFreeLicenses fails, this
        ' branch ends without trying the ElseIf choices.
        If Convert.ToInt32(Max_License) = 0 And VerifyOldKey(GetSetting("RenriRex Cw Identifier", "License", "Email", ""), GetSetting("RenriRex Cw Identifier", "License", "key", "")) = True AndAlso _
        MsgBox("A verified key for the Legacy RenriRex Automatic CW Identifier was found." & Chr(13) & Chr(13) & "Which qualfies for two free license's" & Chr(13) & Chr(13) & "Continue ?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, Application.ProductName) = MsgBoxResult.Yes Then

            If GiveTwoFreeLicenses() = True Then
                GetLicenses()
                MsgBox("Click 'Add this Computer' to complete the licensing of this computer.", MsgBoxStyle.Information, Application.ProductName)
                Exit Sub
            End If

        ElseIf Convert.ToInt32(Max_License) = 0 Then
            If MsgBox("Purchase initial license for the RenriRex Automatic Cw Identifier 2012 ?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, Application.ProductName) = MsgBoxResult.Yes Then
                Process.Start("http://www.vendor-site.example/ider2012/purchasekey.aspx" + querystring + "&upgrade=no")
            End If
        Else
            If MsgBox("Purchase additional licenses for the RenriRex Automatic CW Identifier ?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, Application.ProductName) = MsgBoxResult.Yes Then
                Process.Start("http://www.vendor-site.example/ider2012/purchasekey.aspx" + querystring + "&upgrade=pack")
            End If
        End If


    End Sub

    ''' <summary>
    ''' Re-reads the account row by email and password hash, adds 2 to id_license_available, and
    ''' writes the total back with the current time as purchase_date; for example "0" becomes "2".
    ''' Returns False when no row matches or either database step fails.
    ''' </summary>
    Private Function GiveTwoFreeLicenses() As Boolean
        Dim query As String 'SQL command string
        Dim conn As OleDb.OleDbConnection = New OleDb.OleDbConnection()
        Dim dataadapter As OleDb.OleDbDataAdapter
        Dim ds As New DataSet()


        conn.ConnectionString = ConnectionString

        'get number of computers regestered already 
        query = "SELECT * from id_sales where email=? and password=?"
        dataadapter = New OleDb.OleDbDataAdapter(query, conn)
        dataadapter.SelectCommand.Parameters.AddWithValue("?", txtEmail.Text.ToString().Trim())
        dataadapter.SelectCommand.Parameters.AddWithValue("?", Encrypt(txtPassword.Text.ToString.Trim()))

        Try
            dataadapter.Fill(ds)
            If ds.Tables(0).Rows.Count = 0 Then Return False
        Catch
            Return False
        End Try

        ' Always 2; the amount is passed as text and converted.
        Dim NewLicense As Integer = Convert.ToInt32("2")
        Dim NumberLicenses As String = (Convert.ToInt32(ds.Tables(0).Rows(0).Item("id_license_available")) + NewLicense).ToString


        query = "UPDATE id_sales SET purchase_date=?, id_license_available=? where email=? and password=?"
        Try
            conn.Open()
            ' InsertCommand only holds the UPDATE here; it is run directly with ExecuteNonQuery,
            ' not through the adapter.
            dataadapter.InsertCommand = conn.CreateCommand
            dataadapter.InsertCommand.CommandText = query
            ' CStr(Now()) formats the time with the current culture, so the stored text follows
            ' the machine's date settings.
            dataadapter.InsertCommand.Parameters.AddWithValue("?", CStr(Now()))
            dataadapter.InsertCommand.Parameters.AddWithValue("?", NumberLicenses)
            dataadapter.InsertCommand.Parameters.AddWithValue("?", txtEmail.Text.ToString().Trim())
            dataadapter.InsertCommand.Parameters.AddWithValue("?", Encrypt(txtPassword.Text.ToString.Trim()))
            dataadapter.InsertCommand.ExecuteNonQuery()
            conn.Close()
        Catch ex As Exception
            MsgBox("Database and/or Internet error." & vbCr & vbCr & ex.Message, MsgBoxStyle.Information, Application.ProductName)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Creates the id_sales account row: current time, email, password hash, a literal '0', and the
    ''' licence count, which defaults to "0". With no column list, the values must follow the
    ''' table's column order.
    ''' </summary>
    Private Function InsertBlankRecord(Optional ByVal NumberOfLicenses As String = "0") As Boolean
        Dim conn As OleDb.OleDbConnection = New OleDb.OleDbConnection()
        Dim insertCmd As String     'SQL command string
        Dim dataadapter As OleDb.OleDbDataAdapter

        conn.ConnectionString = ConnectionString

        insertCmd = "INSERT INTO id_sales VALUES (?,?,?,'0',?);"
        dataadapter = New OleDb.OleDbDataAdapter()

        Try
            conn.Open()
            dataadapter.InsertCommand = conn.CreateCommand
            dataadapter.InsertCommand.CommandText = insertCmd
            dataadapter.InsertCommand.Parameters.AddWithValue("?", CStr(Now()))
            dataadapter.InsertCommand.Parameters.AddWithValue("?", txtEmail.Text.Trim())
            dataadapter.InsertCommand.Parameters.AddWithValue("?", Encrypt(txtPassword.Text.Trim()))
            dataadapter.InsertCommand.Parameters.AddWithValue("?", NumberOfLicenses)
            dataadapter.InsertCommand.ExecuteNonQuery()
            conn.Close()
        Catch ex As Exception
            MsgBox("Internet Connection and/or Database Error" & vbCr & vbCr & ex.Message, MsgBoxStyle.OkOnly, Application.ProductName)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Returns the MD5 digest as 32 lowercase hex characters, which is the form kept in the
    ''' password column; for example a byte 0x0A becomes "0a". The license key uses uppercase "X2",
    ''' so the two hex forms differ in case.
    ''' </summary>
    Private Function Encrypt(ByVal str As String) As String
        Dim b() As Byte
        ' ASCII encoding turns every non-ASCII character into '?', so passwords that differ only
        ' in such characters produce the same hash.
        b = System.Text.Encoding.ASCII.GetBytes(str.Trim())

        Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
        Dim hash() As Byte
        hash = md5.ComputeHash(b)
        Dim i As Integer
        Dim SBuil As New StringBuilder(hash.Length)
        For i = 0 To hash.Length - 1
            SBuil.Append(hash(i).ToString("x2"))
        Next
        Return SBuil.ToString()
    End Function

    Private Sub cmdLostPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLostPassword.Click
        ' Opens the password-reset page in the default browser.
        Process.Start("http://www.vendor-site.example/ider2012/SendResetLink.aspx")
    End Sub

    Private Sub frmLicenseManager_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Both boxes are filled only when saved credentials were loaded in Load, so the account is
        ' fetched without a click.
        If txtEmail.Text <> "" And txtPassword.Text <> "" Then
            ' Lets the newly shown form paint before the blocking database calls start.
            Application.DoEvents()
            cmdConnect.PerformClick()
        End If

    End Sub
#End Region
End Class
