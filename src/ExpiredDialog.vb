''' <summary>
''' Shows a trial-expiry notice and, on OK, opens a purchase page with whatever program the shell
''' associates with .htm files. The constructor picks a title from assembly info, fills the message
''' label and copies the main form's icon, so a main form must already exist. Load then applies that
''' title. buyNow writes a throwaway HTML file, asks FindExecutable for its handler, launches that
''' handler with the purchase address, and deletes the file. Any exception shows the address in a
''' message box instead.
''' </summary>
Public NotInheritable Class ExpiredDialog

    Private expiryMsg As String
    Private Const purchaseURL As String = "http://store.kagi.com/cgi-bin/store.cgi?storeID=YOUR_STORE_ID"
    Private ApplicationTitle As String
    Private Declare Function FindExecutable Lib "shell32.dll" Alias "FindExecutableA" _
    (ByVal lpFile As String, ByVal lpDirectory As String, ByVal lpResult As String) As Integer
    
    Private Sub ExpiredDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.Text = ApplicationTitle
    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OKButton.Click
        Me.DialogResult = DialogResult.OK

        buyNow()
        Me.Close()
    End Sub

    Private Sub buyNow()
        Try
            ' FindExecutable writes the handler path into this preallocated buffer; Trim drops the
            ' unused padding.
            Dim sBuff As String = New String(Chr(32), 300)
            Dim sFilename As String = Application.StartupPath + "/tempFile.htm"
            Dim sStream As IO.StreamWriter
            sStream = IO.File.CreateText(sFilename)
            sStream.Write("<html></html>")
            sStream.Close()
            Dim lRet As Long = FindExecutable(sFilename, vbNullString, sBuff)
            sBuff = sBuff.Trim()
            ' A result of 32 or less means no handler was found; the page is then silently not
            ' opened.
            If (lRet <= 32 Or sBuff = String.Empty) Then
            Else
                Process.Start(sBuff, purchaseURL)
            End If
            IO.File.Delete(sFilename)

        Catch ex As System.Exception
            MsgBox("To purchase " + Me.ProductName + " go to the following URL: " + vbCrLf + vbCrLf + _
                   purchaseURL, MsgBoxStyle.Information, "Purchase " + Me.ProductName)
        End Try
    End Sub
    Public Sub New()


        InitializeComponent()
        Me.SetTopLevel(True)
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If

        expiryMsg = "The 30 day free trial period is over." + vbCrLf + ApplicationTitle + " will continue to work with limited functionality." + vbCrLf + _
        "For full functionality kindly buy " + ApplicationTitle + "."
        lblMsg.Text = expiryMsg
        Me.Icon = My.Application.ApplicationContext.MainForm.Icon
    End Sub

End Class
