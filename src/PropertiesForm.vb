''' <summary>
''' Edits the database server, catalog and two folder paths kept in My.Settings. The constructor
''' copies the stored values into the text boxes. OK and Apply both run saveSettings, which checks
''' both folders, saves, then tests the database connection. Any exception is shown through
''' ShowCommonError. Test checks the connection from the text boxes alone, and the two Browse
''' buttons fill the folder boxes from one shared folder dialog.
''' </summary>
Public Class PropertiesForm


    Public Sub New()
        ' This call is required by the designer.

        Me.InitializeComponent()
        'setting up initial values from application setting to controls
        txtDataSource.Text = My.Settings.Server
        txtInitialCatalog.Text = My.Settings.InitialCatalog

        ' A stored folder that no longer exists is not shown, so the box keeps its designer value
        ' and the user must pick a folder before saving can succeed.
        If System.IO.Directory.Exists(My.Settings.NonComplianceTemplateFolder) Then
            txtTemplateFolder.Text = My.Settings.NonComplianceTemplateFolder
        End If

        If System.IO.Directory.Exists(My.Settings.NonComplianceLettersOutputFolder) Then
            txtOutputFolder.Text = My.Settings.NonComplianceLettersOutputFolder
        End If

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub saveSettings()
        My.Settings.Server = txtDataSource.Text
        My.Settings.InitialCatalog = txtInitialCatalog.Text

        ' Server and catalog are already assigned by now, but a throw below skips Save, so nothing
        ' is persisted when either folder is missing.
        If System.IO.Directory.Exists(Me.txtTemplateFolder.Text) Then
            My.Settings.NonComplianceTemplateFolder = Me.txtTemplateFolder.Text
        Else
            Throw New Exception("Non Compliance Template Folder does not exists")
        End If

        If System.IO.Directory.Exists(Me.txtOutputFolder.Text) Then
            My.Settings.NonComplianceLettersOutputFolder = Me.txtOutputFolder.Text
        Else
            Throw New Exception("Non Compliance Output Folder does not exists")
        End If

        My.Settings.Save()
        ' The test runs after Save, so a failed connection still leaves the new values stored; the
        ' exception only keeps OK from closing the form.
        TestConnection()

    End Sub

    Private Sub TestConnection()
        Dim access As New NCDataAccess
        ' Uses the text box values rather than the stored settings, so Test works on unsaved
        ' input.
        access.TestConnection(txtDataSource.Text, txtInitialCatalog.Text)
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            saveSettings()
            Me.Close()
        Catch ex As Exception
            ShowCommonError(ex)
        End Try
    End Sub

    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        Try
            saveSettings()
        Catch ex As Exception
            ShowCommonError(ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click
        Try
            Me.TestConnection()
            ShowInfoMessage("Connection Succeeded!")
        Catch ex As Exception
            ShowCommonError(ex)
        End Try

    End Sub

    Private Sub btnBrowse1_Click(sender As Object, e As EventArgs) Handles btnBrowse1.Click
        Try
            If Me.folderBrowser.ShowDialog(Me) = DialogResult.OK Then
                Me.txtTemplateFolder.Text = Me.folderBrowser.SelectedPath
            End If
        Catch ex As Exception
            ShowCommonError(ex)
        End Try

    End Sub

    Private Sub btnBrowse2_Click(sender As Object, e As EventArgs) Handles btnBrowse2.Click
        Try
            If Me.folderBrowser.ShowDialog(Me) = DialogResult.OK Then
                Me.txtOutputFolder.Text = Me.folderBrowser.SelectedPath
            End If

        Catch ex As Exception
            ShowCommonError(ex)
        End Try
    End Sub
End Class
