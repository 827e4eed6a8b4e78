' Plays internet radio channels in a borderless, skinned window built on the Windows Media Player
' ActiveX control, with one skin folder per channel. The constructor orders the channel list using
' an embedded XML resource and the skins folder. Load picks the start channel from the registry,
' applies its skin through changeSkin and applySkin, then calls onOff to switch the radio on. Each
' redraw is composed into one 32-bit ARGB bitmap by drawVolImg or drawPanelImg and handed to
' createSkin, which paints it with UpdateLayeredWindow. The fields isOn, isPanelOn, backImage, vol
' and volFileNum carry state between these steps, and setUrl loads the stream on wmpThread.
Imports System.Threading
Imports System.Xml
Imports WMPLib
Imports AxWMPLib
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.IO

''' <summary>
''' The window is layered, so once createSkin has run, the screen shows the bitmap passed to
''' UpdateLayeredWindow rather than the form's normal painting. BackgroundImage assignments do not
''' change what the user sees.
''' </summary>
Public Class frmRadio

    Inherits System.Windows.Forms.Form

#Region "Variables/Properties/structures"

#Region "Variables"
    ''' <summary>
    ''' ReleaseCapture followed by sending WM_NCLBUTTONDOWN with HTCAPTION makes Windows treat a
    ''' click anywhere on the form as a title-bar drag. This is how frmRadio_MouseDown lets the
    ''' captionless window be moved.
    ''' </summary>
    Private Declare Function ReleaseCapture Lib "user32" () As Integer
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Integer) As Integer
    Private Const HTCAPTION As Integer = &H2
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1

    Private Declare Function FindWindow Lib "user32.dll" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer

    Private Declare Function ShowWindow Lib "user32.dll" (ByVal hwnd As Integer, ByVal nCmdShow As Integer) As Integer

    Private Declare Function SetClassLong Lib "user32.dll" Alias "SetClassLongA" (ByVal hWnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    Private Declare Function GetClassLong Lib "user32.dll" Alias "GetClassLongA" (ByVal hWnd As Integer, ByVal nIndex As Integer) As Integer

    Private Const GCL_STYLE = (-26)
    Private Const CS_DROPSHADOW = &H20000

    ''' <summary>
    ''' defaultChannel and defaultVolume are written on first run. expiredChannel is the only
    ''' channel that stays selectable once regFrm reports expiry. defaultSChannel is the "sch" value
    ''' that tells Load to start on the last channel used.
    ''' </summary>
    Public Const defaultChannel As String = "classical"
    Public Const expiredChannel As String = "world"
    Public Const defaultSChannel As String = "Last station used"
    Public Const defaultVolume As Int32 = 20

    Public isOn As Boolean 'indicates if the radio is on or off
    Public isPanelOn As Boolean 'indicates if the channel selection panel is currently expanded
    Public backImage As Image 'holds the current background for the skin
    Public onImage As Image 'holds the on background for the skin
    Public offImage As Image 'holds the off background for the skin
    Public panelImage As Image 'holds the background when panel is expanded for the skin
    Private Const maxVol As Int32 = 100 'maximum volume allowed by wmPlayer = 100
    Private vol As Double '= actual current volume
    Public table As New Dictionary(Of String, String) 'holds variables read from skin file
    ''' <summary>
    ''' applySkin decrements this after reading it from the skin, so afterwards it holds the highest
    ''' volume image index. For example, a skin value of 11 means files 0 to 10 and a value of 10
    ''' here.
    ''' </summary>
    Private totVolImage As Int32 'total number of images for the volume bar
    ''' <summary>
    ''' Selects the image volImgP &amp; volFileNum &amp; ".png". The volume handlers keep it between
    ''' 0 and totVolImage.
    ''' </summary>
    Private volFileNum As Integer 'current file number of the volume bar image
    Public url As String 'url of the station stream
    Public skinName As String 'name of skin
    Public volImgP As String 'prefix of volume bar image
    Public currentSkin As String 'current skin name
    Public skinWidth As Int32 'gets width of skin
    Public skinHeight As Int32 'gets height of skin
    Public Const skinFolder As String = "skins" 'folder holding all the skins images and xml file
    ''' <summary>
    ''' Fraction of maxVol covered by one volume step, set in applySkin. With totVolImage 10 it is
    ''' (100 / 10) / 100 = 0.1, so each click moves the volume by 10.
    ''' </summary>
    Public rateVolIncr As Double 'increment for the volume bar
    ''' <summary>
    ''' Indexed by the skin's "pos" attribute minus one, as filled in initRadio. It gives the order
    ''' of the menu items and of the panel thumbnails.
    ''' </summary>
    Public skins() As String 'list of skin (channel) names

    Private showRegForm As Boolean
    Private showPref As Boolean 'indicates if the command line arguments had pref

    Private startUp As Boolean 'indicates if the command line arguments had s

    Private splashThread As Thread
    ''' <summary>
    ''' Non-Nothing only while the connecting splash is shown. Every close path also disposes it and
    ''' sets it to Nothing, so the Nothing checks elsewhere mean "no splash on screen".
    ''' </summary>
    Private connectingForm As SplashScreen1
    Private thumbnailSize As Size
    ''' <summary>
    ''' Writable HKEY_LOCAL_MACHINE key holding the encrypted values "lch" (last channel), "sch"
    ''' (start channel), "v" (volume) and "aot". If it could not be opened it is Nothing, and
    ''' initRadio then falls back to defaults.
    ''' </summary>
    Private regKey As RegistryKey
    ''' <summary>
    ''' Runs run(), which loads url into the player. A Thread cannot be started twice, so setUrl
    ''' replaces it with a new unstarted thread when the channel changes.
    ''' </summary>
    Private wmpThread As Thread
    Private regFrm As RegForm
    ''' <summary>
    ''' The current user's Run key. Load removes the "Radion" value from it once the product has
    ''' expired.
    ''' </summary>
    Private startUpKey As RegistryKey

    ''' <summary>
    ''' WS_EX_LAYERED must be set when the window is created, because UpdateLayeredWindow in
    ''' createSkin only works on layered windows. Without it the skin bitmap and its transparency
    ''' would never reach the screen.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            Const WS_EX_LAYERED As Int32 = &H80000
            cp.ExStyle = cp.ExStyle Or WS_EX_LAYERED

            Return cp
        End Get
    End Property

#End Region
#End Region

#Region "Form Initialisation Procedures"

    ''' <summary>
    ''' Writes the defaults and the trial on the first run, opens the settings and the user's Run
    ''' key, and builds the channel list. wmpThread is started by the first setUrl.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' regFrm must exist before initRadio and Load, because both call productExpired to decide
        ' which channels stay usable.
        regFrm = New RegForm
        If (Not WARegistry.IsRegistryCreated(WARegistry.appKey)) Then
            addToRegistry()
        End If
        ' Opened after addToRegistry so that a first run finds the values just written. If it
        ' returns Nothing, initRadio uses defaultVolume and TopMost True.
        regKey = Registry.LocalMachine.OpenSubKey("Software\Radion", True)
        startUpKey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        wmpThread = New Thread(AddressOf run)
        ' initRadio reads regKey and regFrm, so it has to follow the two steps above.
        initRadio()
    End Sub

    Private Sub frmRadio_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        lblBody.Visible = False
        ' Turning autoStart off means assigning URL does not start playback by itself. setUrl
        ' calls play explicitly, and only while isOn is True.
        wmPlayer.settings.autoStart = False

        ' Each argument is matched whole: "s" starts with the stored start channel, "pref"
        ' opens only the preferences, and "skin" only the skin file generator. The If lets
        ' through every non-empty argument.
        For Each CommandLine As String In My.Application.CommandLineArgs
            Dim pos As Int32 = CommandLine.IndexOf("=")
            If ((pos > 0) Or (CommandLine.Length > 0)) Then
                Select Case CommandLine
                    Case "s"
                        startUp = True
                    Case "pref"
                        showPref = True
                    Case "skin"
                        ' The skin generator mode shows its dialog and then ends the process
                        ' without ever showing the radio.
                        frmSkinGenerator.ShowDialog(Me)
                        End
                End Select
            End If
        Next

        ' In preferences mode an unexpired product shows the dialog and exits. An expired one
        ' shows the expiry dialog and then continues into a normal start.
        If (showPref = True) Then
            If (Not regFrm.productExpired()) Then
                frmPref.ShowDialog(Me)
                End
            Else
                expireProduct(sender, e)
            End If
        End If

        ' A second attempt to open the settings key in case the constructor got Nothing.
        If (regKey Is Nothing) Then
            regKey = Registry.LocalMachine.OpenSubKey("Software\Radion", True)
        End If


        ' The radio starts off so that applySkin inside changeSkin renders the off state, and the
        ' onOff call below then switches it on.
        isOn = False
        Dim st As String
        Dim st2 As String
        ' st is the stored start channel and st2 the last channel used. With the "s" argument and
        ' st equal to defaultSChannel the last channel is used; otherwise "s" uses st. Without "s"
        ' the last channel is always used.
        If (Not regFrm.productExpired()) Then
            st = WARegistry.Decrypt(regKey.GetValue("sch"))
            st2 = WARegistry.Decrypt(regKey.GetValue("lch"))
            If (startUp = True) Then
                If (st = defaultSChannel) Then
                    skinName = st2
                Else
                    skinName = st
                End If
            Else
                skinName = st2
            End If
        Else
            ' An expired product is removed from the user's startup programs and is forced onto
            ' expiredChannel. Any registry error here is ignored.
            Try
                If (startUpKey.GetValue("Radion") IsNot Nothing) Then
                    startUpKey.DeleteValue("Radion")
                End If
            Catch ex As Exception

            End Try
            skinName = expiredChannel
        End If


        ' The menu item is found by its Name, "mnu" plus the directory name set in initRadio. It
        ' is passed as sender because changeSkin reads the skin name from its Tag.
        changeSkin(mnuSkins.DropDownItems.Item("mnu" & skinName), e)

        ' addPanelLbl sizes labels from backImage and panelImage, so it must run after the skin
        ' has been applied.
        addPanelLbl()
        onOff()
        ' placeOnTopRight uses the width of backImage as left by onOff.
        placeOnTopRight()
    End Sub

    Private Sub lblClose_Click(sender As System.Object, e As System.EventArgs) Handles lblClose.Click
        closeMe()
    End Sub

    ''' <summary>
    ''' A left press on the form, lblBody or lblVol starts a window drag. A right press opens the
    ''' context menu at the click point, relative to the control that was clicked.
    ''' </summary>
    Private Sub frmRadio_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, lblBody.MouseDown, lblVol.MouseDown
        If (e.Button = System.Windows.Forms.MouseButtons.Left) Then
            Try
                ReleaseCapture()
                SendMessage(Me.Handle.ToInt32, _
                            WM_NCLBUTTONDOWN, _
                            HTCAPTION, 0)
            Catch ex As Exception

            End Try

        ElseIf (e.Button = System.Windows.Forms.MouseButtons.Right) Then

            cmPop.Show(sender, e.X, e.Y)
        End If

    End Sub

    Private Sub applySkin(ByVal skinName As String)
        Try
            ' The skin description is skins/<name>/<name>.xml under the startup folder. The loop
            ' below copies the known keys from table into fields.
            readSkin(Application.StartupPath & "/skins/" & skinName & "/" & skinName & ".xml", skinName, Me)
            For Each param As String In skinValues
                ' Each key has its own Try, so a missing image file or a non-numeric size skips
                ' only that one value.
                Try
                    'if you add a new skin variable then add it to the swtich case statement below
                    Select Case param
                        Case "url"
                            url = table.Item(param)
                        Case "offImage"
                            offImage = Image.FromFile(Application.StartupPath & "/skins/" & skinName & "/" & table.Item(param))
                        Case "onImage"
                            onImage = Image.FromFile(Application.StartupPath & "/skins/" & skinName & "/" & table.Item(param))
                        Case "panelImage"
                            panelImage = Image.FromFile(Application.StartupPath & "/skins/" & skinName & "/" & table.Item(param))
                        Case "volTotImage"
                            totVolImage = table.Item(param)
                        Case "volImagePrefix"
                            volImgP = table.Item(param)
                        Case "skinWidth"
                            skinWidth = table.Item(param)
                        Case "skinHeight"
                            skinHeight = table.Item(param)

                    End Select
                Catch ee As Exception
                End Try
            Next

            ' From here on totVolImage is the highest image index, not the image count.
            totVolImage -= 1

            ' Maps the player's 0 to 100 volume onto an image index. For example, volume 20 with
            ' totVolImage 10 gives (20 / 100) * 10 = 2.
            volFileNum = (wmPlayer.settings.volume / maxVol) * totVolImage
            vol = wmPlayer.settings.volume
            lblVol.Image = Image.FromFile(Application.StartupPath & "/skins/" & skinName & "/" & volImgP & "OFF.png")
            'rate of change
            rateVolIncr = (maxVol / totVolImage) / 100

            ' When on, the volume image matches volFileNum, and out-of-range indexes fall back to
            ' image 0. When off, the "OFF" image set above stays in place.
            If (isOn = True) Then
                backImage = onImage


                If (volFileNum > 0 And volFileNum <= totVolImage) Then
                    lblVol.Image = Image.FromFile(Application.StartupPath & "/skins/" & skinName & "/" & volImgP & volFileNum & ".png")
                Else
                    lblVol.Image = Image.FromFile(Application.StartupPath & "/skins/" & skinName & "/" & volImgP & "0.png")
                End If
            Else
                backImage = offImage
            End If

            ' The player is muted whenever the radio is off, so a skin change while off does not
            ' make the new stream audible.
            wmPlayer.settings.mute = Not isOn

            ' A skin size of 0 (unset) keeps the form's current size.
            Width = IIf(skinWidth <> 0, skinWidth, Width)
            Height = IIf(skinHeight <> 0, skinHeight, Height)
            ' Passing Nothing lets drawVolImg choose onImage or offImage from isOn.
            createSkin(Nothing)
            showPanelLbl(False)

            posConnectingForm()

            BackgroundImageLayout = ImageLayout.Center

            ' The stream is reloaded only when the channel really changes, so re-applying the
            ' current skin does not interrupt playback.
            If (skinName <> currentSkin) Then
                If (connectingForm IsNot Nothing) Then
                    connectingForm.Close()
                    connectingForm.Dispose()
                    connectingForm = Nothing
                End If
                setUrl(isOn)
            End If

            ' currentSkin is updated only after setUrl, so that setUrl can see the old and new
            ' names differ and replace wmpThread.
            currentSkin = skinName

            Refresh()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub menuClose_Click(sender As System.Object, e As System.EventArgs) Handles menuClose.Click
        closeMe()
    End Sub

#End Region

    Private Sub closeMe()
        ' The last channel is saved in both the registry key and the WARegistry node before the
        ' process ends.
        regKey.SetValue("lch", WARegistry.Encrypt(skinName))
        WARegistry.updateNode("lch", WARegistry.Encrypt(skinName))
        ' closeFrm hides the tray icon and closes the player on a background thread. IsBackground
        ' keeps that thread from holding the process open, and End then terminates the
        ' application.
        Dim closeThread As New Thread(AddressOf closeFrm)
        closeThread.IsBackground = True
        closeThread.Start()
        End
    End Sub

    Private Sub closeFrm()
        ' Runs on closeThread, and any exception is discarded so that the worker cannot raise an
        ' unhandled error during shutdown.
        Try
            SyncLock Me
                With Me
                    .sysTray.Visible = False
                    .wmPlayer.close()
                End With
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each branch acts on the state before the toggle at the end. Turning off shows offImage, the
    ''' "OFF" volume image and hidden volume buttons; turning on restores the stored volume and its
    ''' image.
    ''' </summary>
    Private Sub onOff()
        Try
            ' isOn still holds the old state, so an on radio is muted and an off one is unmuted.
            wmPlayer.settings.mute = isOn
            If (isOn = True) Then
                backImage = offImage
                lblVol.Image = Image.FromFile(Application.StartupPath & "/skins/" & skinName & "/" & volImgP & "OFF.png")
                lblVolI.Visible = False
                lblVolD.Visible = False
                wmPlayer.settings.volume = 0
                ToolTip1.SetToolTip(lblOnOff, "ON")
            Else
                backImage = onImage
                vol = WARegistry.Decrypt(regKey.GetValue("v"))
                ' Example: a stored volume of 30 with rateVolIncr 0.1 gives Floor(30 / 10) = 3.
                volFileNum = Math.Floor(vol / (maxVol * rateVolIncr))

                If (vol >= maxVol Or volFileNum >= totVolImage) Then
                    vol = maxVol
                    volFileNum = totVolImage
                ElseIf (volFileNum <= 0) Then
                    wmPlayer.settings.volume = volFileNum
                Else
                    wmPlayer.settings.volume = vol
                End If

                lblVol.Image = Image.FromFile(Application.StartupPath & "/skins/" & skinName & "/" & volImgP & volFileNum & ".png")
                lblVolI.Visible = True
                lblVolD.Visible = True
                ' Whatever the branches above set, the player volume ends as the stored "v" value,
                ' so those branches only decide vol and volFileNum.
                wmPlayer.settings.volume = WARegistry.Decrypt(regKey.GetValue("v"))

                ToolTip1.SetToolTip(lblOnOff, "OFF")
            End If

            ' The flip happens after the images are chosen. Switching power also collapses the
            ' channel panel.
            isOn = Not isOn
            isPanelOn = False
            createSkin(backImage)
            showPanelLbl(False)
            BackgroundImage = backImage
            BackgroundImageLayout = ImageLayout.Center
            Refresh()
            ' Called with the new state, so turning on starts or resumes the stream and turning
            ' off mutes it.
            setUrl(isOn)
        Catch ex As Exception
        End Try
    End Sub
    'This subroutine handles the Click event for all the channel selections
    'It applies the skin and greys out the selected channel in the menu
    Private Sub changeSkin(ByVal sender As Object, ByVal e As EventArgs)
        ' sender is a panel label or a menu item; both carry the skin name in Tag.
        skinName = sender.Tag
        applySkin(skinName)
        ' The selected channel's menu item is greyed and every other item is reset to the normal
        ' text colour.
        For Each menuitem As ToolStripMenuItem In mnuSkins.DropDownItems
            If Not (menuitem.Tag = sender.Tag) Then
                menuitem.ForeColor = System.Drawing.SystemColors.ControlText
            Else
                menuitem.ForeColor = System.Drawing.SystemColors.GrayText
            End If
        Next
        ' The panel is treated as collapsed; applySkin has already hidden its labels.
        isPanelOn = False
    End Sub

    ''' <summary>
    ''' Does the same as the handler above but hides the panel labels itself and leaves isPanelOn
    ''' unchanged.
    ''' </summary>
    Private Sub changeSkin(ByVal sender As Object)
        skinName = sender.Tag
        applySkin(skinName)
        For Each menuitem As ToolStripMenuItem In mnuSkins.DropDownItems
            If Not (menuitem.Tag = sender.Tag) Then
                menuitem.ForeColor = System.Drawing.SystemColors.ControlText
            Else
                menuitem.ForeColor = System.Drawing.SystemColors.GrayText
            End If
        Next
        showPanelLbl(False)
    End Sub

#Region "Creates background for skin i.e transparent background with radio on it"

    Public Overloads Sub createSkin(ByVal bitmap As Bitmap, Optional ByVal opacity As Byte = 255)
        ' The volume bar image is always overlaid here, so callers pass only the base or panel
        ' image.
        bitmap = drawVolImg(lblVol.Image, bitmap, lblVol)


        ' drawVolImg returns a 32bppArgb composite. If drawing failed it returns the base image
        ' unchanged, and a different pixel format then raises this exception to the caller.
        If bitmap.PixelFormat <> Imaging.PixelFormat.Format32bppArgb Then
            Throw New System.ApplicationException("The bitmap must be 32ppp with alpha-channel.")
        End If


        ' Get the DC for the screen.
        Dim screenDC = GetDC(IntPtr.Zero)
        Dim memDC = CreateCompatibleDC(screenDC)
        Dim hBitmap, hOldBitmap As IntPtr
        hBitmap = IntPtr.Zero
        hOldBitmap = IntPtr.Zero

        Try
            ' A fully transparent background colour keeps the bitmap's per-pixel alpha in the GDI
            ' handle, so transparent pixels of the skin stay see-through.
            hBitmap = bitmap.GetHbitmap(Color.FromArgb(0))
            ' The previously selected bitmap is kept so it can be selected back before hBitmap is
            ' deleted.
            hOldBitmap = SelectObject(memDC, hBitmap)

            'Values
            Dim bmpSize = New WSize(bitmap.Width, bitmap.Height)
            Dim ptSrc = New WPoint(0, 0)
            ' The target point is the form's current position, so the window does not move.
            ' bmpSize also resizes the window to the bitmap, which is how the taller panel image
            ' makes the window grow.
            Dim ptTrg = New WPoint(Me.Left, Me.Top)
            Dim blend = New BLENDFUNCTION()

            With blend
                .BlendOp = AC_SRC_OVER
                .BlendFlags = 0
                ' Default 255 means fully opaque, applied on top of each pixel's own alpha.
                .SourceConstantAlpha = opacity ' /* 0x00 - 0xFF */
                .AlphaFormat = AC_SRC_ALPHA
            End With

            ' Paint
            UpdateLayeredWindow(Handle, _
                                screenDC, _
                                ptTrg, _
                                bmpSize, _
                                memDC, _
                                ptSrc, _
                                0, _
                                blend, _
                                ULW_ALPHA)

        Catch ex As Exception
        Finally
            ' GDI handles are freed whether or not painting succeeded: the screen DC is released,
            ' the old bitmap is selected back, then the bitmap and the memory DC are deleted.
            ReleaseDC(IntPtr.Zero, screenDC)
            If hBitmap <> IntPtr.Zero Then
                SelectObject(memDC, hOldBitmap)
                DeleteObject(hBitmap)
            End If
            DeleteDC(memDC)
        End Try


    End Sub

#Region "Draws the volume bar image onto the radio image"
    ''' <summary>
    ''' Draws the base image at lblBody's position and the volume image over ctrl. The composite
    ''' replaces backImage and is returned, so backImage no longer holds the plain skin afterwards.
    ''' </summary>
    Private Function drawVolImg(ByVal bmp As Bitmap, ByVal parentBmp As Bitmap, ByVal ctrl As Control) As Bitmap
        Try

            If (parentBmp Is Nothing) Then
                If (isOn = True) Then
                    backImage = onImage
                Else
                    backImage = offImage
                End If
            Else
                backImage = parentBmp
            End If

            Dim newImg As Bitmap
            ' The canvas is as wide as the form and as tall as whichever is taller, the form or
            ' the base image. A taller panel image is therefore not cropped.
            newImg = New Bitmap(Me.Width, IIf(Me.Height > backImage.Height, Me.Height, backImage.Height), Imaging.PixelFormat.Format32bppArgb)

            Dim g As Graphics = Graphics.FromImage(newImg)

            g.DrawImage(backImage, lblBody.Left, lblBody.Top, backImage.Width, backImage.Height)

            Dim val As Decimal
            Dim offsetX As Decimal
            Dim offsetY As Decimal

            ' Half the size difference between the volume image and lblVol on each axis. Example:
            ' a 33x74 image over the 29x70 label gives offsetX 2 and offsetY 2, and
            ' val = Floor(2 / 2) = 1. The image is then drawn 1 pixel up and left of the label.
            offsetX = Math.Ceiling(Math.Abs(bmp.Width - ctrl.Width) / 2)
            offsetY = Math.Floor(Math.Abs(bmp.Height - ctrl.Height) / 2)

            If (offsetX <> 0 And offsetY <> 0) Then
                val = Math.Floor(Math.Max(offsetX, offsetY) / Math.Min(offsetX, offsetY))
            Else
                ' When one difference is 0, val is the other. For offsetX 0 and offsetY 3, the
                ' offsets become 3 and 0.
                val = IIf(offsetX = 0, offsetY, offsetX)
            End If

            ' Example: offsets 4 and 2 give val = Floor(4 / 2) = 2, so the image is drawn 2 pixels
            ' left of the label and level with its top.
            offsetX = Math.Abs(offsetX - val)
            offsetY = Math.Abs(offsetY - val)

            g.DrawImage(bmp, ctrl.Left - offsetX, ctrl.Top - offsetY, bmp.Width, bmp.Height)
            g.Dispose()

            backImage = newImg
        Catch ex As Exception

        End Try

        ' On failure the base image chosen above is returned without the volume bar.
        Return backImage
    End Function
#End Region

#Region "Draws the pannel to select a channel to the background image"
    ''' <summary>
    ''' Stacks bmp (the panel) under the current backImage, then lays out a thumbnail for each
    ''' channel in rows. It moves each matching panel label onto its thumbnail so clicks land on the
    ''' right channel.
    ''' </summary>
    Private Function drawPanelImg(ByVal bmp As Bitmap, ByVal ctrl As Control) As Bitmap
        Try
            Dim rowTop, offsetH, squareH, squareW As Integer
            Dim radioHeight, posX, offsetW, imgWidth As Integer

            ' The panel starts below the taller of the form and the skin, and the new canvas adds
            ' bmp's height to that.
            radioHeight = IIf(Me.Height > backImage.Height, Me.Height, backImage.Height)
            imgWidth = Me.Width

            Dim newImg As Bitmap
            newImg = New Bitmap(imgWidth, radioHeight + bmp.Height, Imaging.PixelFormat.Format32bppArgb)

            Dim g As Graphics = Graphics.FromImage(newImg)
            g.DrawImage(backImage, 0, 0, backImage.Width, backImage.Height)

            g.DrawImage(bmp, lblBody.Left, Math.Abs(lblBody.Top - ctrl.Top), lblBody.Width, bmp.Height)
            ' Sizes are fractions of the skin and panel images. Example: with a skin 200 wide,
            ' squareW is 46 and offsetW is 18, so x goes 6, 70, 134; the fourth item wraps because
            ' 198 + 64 >= 200.
            squareW = Math.Floor(0.23 * backImage.Width)
            squareH = Math.Floor(0.17 * Math.Abs(panelImage.Height))

            'offset between squares
            offsetW = Math.Floor(0.09 * backImage.Width)
            offsetH = Math.Floor(0.12 * panelImage.Height)

            rowTop = Math.Abs(lblBody.Top - ctrl.Top)
            posX = 6

            Dim labelW As Int32 = Math.Floor(0.44 * backImage.Width)
            Dim labelH As Int32 = Math.Floor(0.4 * backImage.Height)

            Dim avatar_img As Image
            Dim skinPanel As Bitmap
            Dim lbl As Control

            For i As Integer = 0 To skins.Length - 1
                Try
                    ' After expiry every channel except expiredChannel shows its "OFF_" thumbnail.
                    If (regFrm.productExpired And expiredChannel <> skins(i)) Then
                        avatar_img = Image.FromFile(Application.StartupPath & "/skins/" & skins(i) & "/OFF_" & skins(i) & ".png")
                    Else
                        avatar_img = Image.FromFile(Application.StartupPath & "/skins/" & skins(i) & "/" & skins(i) & ".png")
                    End If

                    ' Thumbnails are never scaled up. Once the size is reduced to fit one
                    ' thumbnail, the smaller size carries over to the later ones.
                    If (labelW >= avatar_img.Width Or labelH >= avatar_img.Height) Then
                        labelW = avatar_img.Width
                        labelH = avatar_img.Height

                    End If
                    skinPanel = New Bitmap(avatar_img, labelW, labelH)
                    ' The label was created by addPanelLbl. If it is missing, the exception is
                    ' caught and that skin is skipped without advancing posX.
                    lbl = Controls.Item("lbl" & skins(i).ToLower)
                    If (posX + squareW + offsetW >= backImage.Width) Then
                        posX = 6
                        rowTop = rowTop + offsetH + squareH
                    End If

                    lbl.Left = posX
                    lbl.Top = rowTop + lblBody.Top + offsetH - 6
                    lbl.Width = labelW - 3
                    lbl.Height = labelH - 3
                    ' lblExpColP_MouseDown calls this before flipping isPanelOn, so when the panel
                    ' opens the labels become visible.
                    lbl.Visible = Not isPanelOn
                    g.DrawImage(skinPanel, posX, lbl.Top)
                    skinPanel.Dispose()
                    avatar_img.Dispose()

                    posX = posX + squareW + offsetW


                Catch ee As Exception

                End Try
            Next
            g.Dispose()
            backImage = newImg
        Catch ex As Exception

        End Try
        Return backImage
    End Function
#End Region

#End Region

#Region "Add channel selection label to panel"
    Public Sub addPanelLbl()
        Try
            ' Labels are created hidden and transparent, named and tagged with the lowercase skin
            ' name. showPanelLbl and drawPanelImg find them by that name.
            Dim skinCtrl(skins.Length) As Label
            Dim squareW, squareH, offsetW, offsetH, posX, rowTop As Int32

            ' These positions are provisional; drawPanelImg moves and resizes every label when the
            ' panel is drawn.
            squareW = Math.Floor(0.26 * backImage.Width)
            squareH = Math.Floor(0.17 * Math.Abs(panelImage.Height))

            'offset between squares
            offsetW = Math.Floor(0.04 * backImage.Width)
            offsetH = Math.Floor(0.05 * panelImage.Height)

            rowTop = Math.Ceiling(0.08 * panelImage.Height) + lblExpColP.Top
            posX = Math.Ceiling(0.07 * panelImage.Height)


            For i As Integer = 0 To skins.Length - 1
                Try
                    skinCtrl(i) = New Label()
                    If (posX + squareW + offsetW >= backImage.Width) Then
                        posX = Math.Ceiling(0.07 * backImage.Width)
                        rowTop = rowTop + offsetH + squareH
                    End If

                    With skinCtrl(i)
                        .Name = "lbl" & skins(i).ToLower
                        .Text = skins(i).ToLower
                        .ForeColor = Color.Red

                        .AutoSize = False
                        .Margin = New Padding(0)
                        .BackColor = Color.Transparent
                        .Location = New Point(posX, rowTop)
                        .Size = New Size(squareW, squareH)
                        .Tag = skins(i).ToLower
                        .Visible = False
                        ' After expiry only expiredChannel keeps the hand cursor and changeSkin.
                        ' Other labels open the expiry dialog instead.
                        If (Not regFrm.productExpired()) Then
                            .Cursor = Cursors.Hand
                            AddHandler skinCtrl(i).Click, AddressOf changeSkin
                        Else
                            If (skins(i) = expiredChannel) Then
                                .Cursor = Cursors.Hand
                                AddHandler skinCtrl(i).Click, AddressOf changeSkin
                            Else
                                AddHandler skinCtrl(i).Click, AddressOf expireProduct
                            End If

                        End If


                    End With
                    ToolTip1.SetToolTip(skinCtrl(i), skins(i))
                    ' Adding the label to Controls is what lets Controls.Item("lbl" & name) find
                    ' it later.
                    Controls.Add(skinCtrl(i))

                    posX = posX + squareW + offsetW
                Catch ee As Exception

                End Try
            Next
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "Hides the windows form"
    Private Sub lblMinimize_Click(sender As System.Object, e As System.EventArgs) Handles lblMinimize.Click
        showRadio(False)
    End Sub

    Private Sub sysTray_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles sysTray.MouseDoubleClick
        showRadio(True)
    End Sub

    Private Sub mnuHide_Click(sender As System.Object, e As System.EventArgs) Handles mnuHide.Click
        ' The tray icon is visible only while the form is hidden, so this item shows the form if
        ' it is hidden and hides it otherwise.
        showRadio(sysTray.Visible)
    End Sub

    ''' <summary>
    ''' The form and the tray icon are always in opposite states, and the menu text describes the
    ''' next action.
    ''' </summary>
    Private Sub showRadio(ByVal vis As Boolean)
        Me.Visible = vis
        sysTray.Visible = Not vis
        If (sysTray.Visible) Then
            mnuHide.Text = "Display Radion"
        Else
            mnuHide.Text = "Hide to System Tray"
        End If
    End Sub
#End Region

    'initialises the tool strip menu and the registry
    Private Sub initRadio()
        Dim mnu() As ToolStripMenuItem
        Dim di As New IO.DirectoryInfo(Application.StartupPath & "/skins")
        Dim dirs() As IO.DirectoryInfo

        Dim skinsXml As New XmlDocument

        ' The embedded resource lists each channel as an element named like its skin folder, with
        ' a "pos" attribute giving its 1-based order.
        skinsXml.InnerXml = My.Resources.skins

        dirs = di.GetDirectories()

        ' Example: five children under the first "skins" element give noOfSkins 4, and ReDim
        ' skins(4) then holds five entries.
        Dim noOfSkins As Int32 = skinsXml.GetElementsByTagName(skinFolder)(0).ChildNodes.Count - 1
        ReDim skins(noOfSkins)

        ReDim mnu(dirs.Length - 1)

        Dim count As Int32

        ' For each position, every directory is scanned and the one whose element has pos = count
        ' + 1 fills slot count. Folders with no element in the resource are ignored.
        For count = 0 To noOfSkins
            Dim dir As IO.DirectoryInfo
            For Each dir In dirs
                If skinsXml.GetElementsByTagName(dir.Name).Count > 0 Then

                    If (CInt(skinsXml.GetElementsByTagName(dir.Name).Item(0).Attributes("pos").InnerText) = (count + 1)) Then


                        mnu(count) = New ToolStripMenuItem()

                        skins(count) = dir.Name
                        Dim img As Bitmap
                        ' After expiry, channels other than expiredChannel get their "OFF_" image
                        ' in the menu.
                        If (regFrm.productExpired() And expiredChannel <> dir.Name) Then
                            img = Image.FromFile(dir.FullName & "/OFF_" & dir.Name & ".png")
                        Else
                            img = Image.FromFile(dir.FullName & "/" & dir.Name & ".png")
                        End If
                        With mnu(count)
                            .Name = "mnu" & dir.Name
                            .Text = dir.Name
                            .Tag = skins(count).ToLower
                            .Image = img
                        End With


                        mnuSkins.DropDownItems.Add(mnu(count))

                        If (Not regFrm.productExpired()) Then
                            AddHandler mnu(count).Click, AddressOf changeSkin
                        Else
                            If (dir.Name = expiredChannel) Then
                                AddHandler mnu(count).Click, AddressOf changeSkin
                            Else
                                AddHandler mnu(count).Click, AddressOf expireProduct
                            End If

                        End If
                    End If
                End If
            Next
        Next

        ' Without the settings key, the default volume and always-on-top are used. Otherwise the
        ' stored "v" and "aot" values are decrypted and converted implicitly.
        If (regKey Is Nothing) Then
            wmPlayer.settings.volume = defaultVolume
            Me.TopMost = True
        Else

            wmPlayer.settings.volume = WARegistry.Decrypt(regKey.GetValue("v"))
            Me.TopMost = WARegistry.Decrypt(regKey.GetValue("aot"))
        End If
    End Sub

    Public Sub showPanelLbl(ByVal vis As Boolean)

        ' Labels are looked up by name, and a channel without a label is skipped.
        For i As Integer = 0 To skins.Length - 1
            Try
                Dim label As Control = Controls.Item("lbl" & skins(i).ToLower)

                If (label IsNot Nothing) Then
                    label.Visible = vis
                End If
            Catch e As Exception

            End Try
        Next


    End Sub

    Private Sub mnuPref_Click(sender As System.Object, e As System.EventArgs) Handles mnuPref.Click
        ' Preferences open only while the product has not expired; otherwise the expiry dialog is
        ' shown.
        If (Not regFrm.productExpired()) Then
            Dim pref As New frmPref()
            pref.ShowDialog(Me)
        Else
            expireProduct(sender, e)
        End If

    End Sub

    Private Sub lblVolI_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblVolI.MouseDown
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            ' Example: with rateVolIncr 0.1 one click adds 10, so volume 20 becomes 30 and file 3
            ' is shown. Both are capped at maxVol and totVolImage.
            vol = vol + Math.Floor(maxVol * rateVolIncr)
            vol = IIf(vol >= maxVol, maxVol, vol)

            volFileNum = Math.Floor(vol / (maxVol * rateVolIncr))
            ' The upper end is clamped so the highest image is shown at maxVol.
            If (vol >= maxVol Or volFileNum >= totVolImage) Then
                vol = maxVol
                volFileNum = totVolImage
                wmPlayer.settings.volume = vol
            ElseIf (volFileNum <= 0) Then
                wmPlayer.settings.volume = volFileNum
            Else
                wmPlayer.settings.volume = vol
            End If

            lblVol.Image = Image.FromFile(Application.StartupPath & "/skins/" & skinName & "/" & volImgP & volFileNum & ".png")
            isPanelOn = False
            createSkin(Nothing)
            showPanelLbl(False)
            ' Saved to both the registry key and the WARegistry node, because onOff restores the
            ' volume from "v" when the radio is switched on.
            regKey.SetValue("v", WARegistry.Encrypt(vol))
            WARegistry.updateNode("v", WARegistry.Encrypt(vol))

        ElseIf (e.Button = Windows.Forms.MouseButtons.Right) Then
            cmPop.Show(sender, e.X, e.Y)
        End If

    End Sub

    Private Sub lblVolD_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblVolD.MouseDown
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            ' Example: with rateVolIncr 0.1, volume 30 drops to 20 and file 2 is shown. Anything
            ' at or below 0 is held at volume 0 and file 0.
            vol = vol - Math.Floor(maxVol * rateVolIncr)
            vol = IIf(vol <= 0, 0, vol)
            volFileNum = Math.Floor(vol / (maxVol * rateVolIncr))
            If (vol <= 0 Or volFileNum <= 0) Then
                vol = 0
                volFileNum = 0
            End If
            wmPlayer.settings.volume = vol
            lblVol.Image = Image.FromFile(Application.StartupPath & "/skins/" & skinName & "/" & volImgP & volFileNum & ".png")
            isPanelOn = False
            createSkin(Nothing)
            showPanelLbl(False)
            regKey.SetValue("v", WARegistry.Encrypt(vol))
            WARegistry.updateNode("v", WARegistry.Encrypt(vol))

        ElseIf (e.Button = Windows.Forms.MouseButtons.Right) Then
            cmPop.Show(sender, e.X, e.Y)
        End If

    End Sub

    Private Sub lblExpColP_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblExpColP.MouseDown
        Try
            If (e.Button = Windows.Forms.MouseButtons.Left) Then
                ' backImage is reset to the plain on or off skin because drawVolImg left a
                ' composite in it. Without the reset, overlays would be drawn on top of earlier
                ' ones.
                If (isOn = True) Then
                    backImage = onImage
                Else
                    backImage = offImage
                End If


                ' Opening draws the panel below the skin and the window grows through createSkin.
                ' Closing redraws only the skin, which shrinks the window back.
                If (isPanelOn = False) Then
                    createSkin(drawPanelImg(panelImage, lblExpColP))
                Else
                    createSkin(backImage)
                End If
                isPanelOn = Not isPanelOn
                showPanelLbl(isPanelOn)
                Refresh()
            ElseIf (e.Button = Windows.Forms.MouseButtons.Right) Then
                cmPop.Show(sender, e.X, e.Y)
            End If


        Catch ex As Exception

        End Try

    End Sub

    Private Sub lblOnOff_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblOnOff.MouseDown
        If (e.Button = System.Windows.Forms.MouseButtons.Left) Then
            onOff()

        ElseIf (e.Button = System.Windows.Forms.MouseButtons.Right) Then
            cmPop.Show(sender, e.X, e.Y)
        End If


    End Sub

    ''' <summary>
    ''' The splash is shown only when none is open, the player is not in playState 3 (playing), the
    ''' radio is on and the player is not muted. Otherwise any open splash is closed.
    ''' </summary>
    Public Sub setUrl(ByVal wmpisOn As Boolean)
        If (connectingForm Is Nothing And wmPlayer.playState <> 3 And wmpisOn And wmPlayer.settings.mute <> True) Then
            showConnecting()
        ElseIf (connectingForm IsNot Nothing) Then
            connectingForm.Close()
            connectingForm.Dispose()
            connectingForm = Nothing

        End If
        Try
            ' On a channel change the running stream thread is aborted and replaced, because a
            ' thread cannot be restarted. currentSkin is Nothing on the first load, so nothing is
            ' aborted then.
            If (currentSkin <> skinName And currentSkin IsNot Nothing) Then
                Try
                    wmpThread.Abort()
                    wmpThread = Nothing
                    wmpThread = New Thread(AddressOf run)
                Catch ex As Exception
                    wmpThread = Nothing
                    wmpThread = New Thread(AddressOf run)
                End Try

            End If
            wmPlayer.DoVerb(5)
            ' The thread is started only while it is still unstarted. After run has finished,
            ' later calls such as a power toggle do not reload the URL.
            If (wmpThread.ThreadState = System.Threading.ThreadState.Unstarted) Then
                wmpThread.Start()
            End If
        Catch ex As Exception
        End Try

        If (isOn = True) Then
            wmPlayer.Ctlcontrols.play()
        Else
            wmPlayer.settings.mute = True
        End If
    End Sub

    Public Delegate Sub setURLCallback(ByVal newURL As String)

    ''' <summary>
    ''' This is the string overload, called from wmpThread through run. It marshals the URL
    ''' assignment onto the UI thread with Invoke; after the Invoke returns, the play or mute step
    ''' below runs again on the calling thread.
    ''' </summary>
    Private Sub setUrl(ByVal newURL As String)
        Try
            If wmPlayer.InvokeRequired Then
                Me.Invoke(New setURLCallback(AddressOf setUrl), New Object() {newURL})
            Else
                wmPlayer.DoVerb(5)
                wmPlayer.URL = newURL
            End If

            If (isOn = True) Then
                wmPlayer.Ctlcontrols.play()
            Else
                wmPlayer.settings.mute = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub run()
        ' The url field is read when the thread runs, so it is the value applySkin set for the
        ' current skin.
        setUrl(url)
    End Sub

#Region "Windows Media Player ActiveX control events"

    ''' <summary>
    ''' These player event handlers only pump pending window messages, so the form keeps repainting
    ''' while the control changes state.
    ''' </summary>
    Private Sub wmPlayer_OpenStateChange(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_OpenStateChangeEvent) Handles wmPlayer.OpenStateChange
        My.Application.DoEvents()
    End Sub

    Private Sub wmPlayer_PlayStateChange(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_PlayStateChangeEvent) Handles wmPlayer.PlayStateChange
        My.Application.DoEvents()
    End Sub

    Private Sub wmPlayer_AudioLanguageChange(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_AudioLanguageChangeEvent) Handles wmPlayer.AudioLanguageChange
        My.Application.DoEvents()
    End Sub

    Private Sub wmPlayer_Buffering(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_BufferingEvent) Handles wmPlayer.Buffering
        My.Application.DoEvents()
    End Sub

    Private Sub wmPlayer_CurrentItemChange(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_CurrentItemChangeEvent) Handles wmPlayer.CurrentItemChange
        My.Application.DoEvents()
    End Sub

    Private Sub wmPlayer_CurrentMediaItemAvailable(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_CurrentMediaItemAvailableEvent) Handles wmPlayer.CurrentMediaItemAvailable
        My.Application.DoEvents()
    End Sub

    Private Sub wmPlayer_CurrentPlaylistChange(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_CurrentPlaylistChangeEvent) Handles wmPlayer.CurrentPlaylistChange
        My.Application.DoEvents()
    End Sub

    Private Sub wmPlayer_MediaChange(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_MediaChangeEvent) Handles wmPlayer.MediaChange

        ' The splash appears when the media changes on an unmuted, switched-on radio that is
        ' neither playing nor buffering yet. It closes once playState reaches 3.
        If (connectingForm Is Nothing And wmPlayer.playState <> 3 And isOn And wmPlayer.settings.mute <> True And wmPlayer.network.bufferingCount <= 0) Then
            showConnecting()
        ElseIf (connectingForm IsNot Nothing And wmPlayer.playState = 3) Then
            connectingForm.Close()
            connectingForm.Dispose()
            connectingForm = Nothing
        End If
        My.Application.DoEvents()
    End Sub

    Private Sub wmPlayer_PlaylistChange(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_PlaylistChangeEvent) Handles wmPlayer.PlaylistChange
        My.Application.DoEvents()
    End Sub

    Private Sub wmPlayer_StatusChange(sender As Object, e As System.EventArgs) Handles wmPlayer.StatusChange

        ' Same rule as MediaChange, but it also requires the form to be visible, so a radio hidden
        ' in the tray shows no splash.
        If (connectingForm Is Nothing And wmPlayer.playState <> 3 And isOn And Me.Visible And wmPlayer.settings.mute <> True) Then
            showConnecting()
        ElseIf (connectingForm IsNot Nothing And wmPlayer.playState = 3) Then
            connectingForm.Close()
            connectingForm.Dispose()
            connectingForm = Nothing
        End If
        My.Application.DoEvents()
    End Sub
#End Region

    Public Sub showConnecting()
        Try
            ' The splash is owned by the form, positioned under lblExpColP, and kept there by
            ' OnMove.
            connectingForm = New SplashScreen1
            connectingForm.TopLevel = True
            posConnectingForm()
            connectingForm.AllowTransparency = True
            connectingForm.Show(Me)
        Catch ex As Exception

        End Try
    End Sub

    Public Sub placeOnTopRight()
        Dim rect As Rectangle = Screen.GetWorkingArea(Me)

        ' Places the form 10 pixels in from the top right of the working area of its screen.
        ' Example: a right edge of 1920 and a skin 200 wide give Left 1710.
        Left = rect.Right - backImage.Width - 10
        Top = rect.Top + 10

    End Sub

    Protected Overloads Overrides Sub OnMove(ByVal e As EventArgs)
        MyBase.OnMove(e)
        ' After every move the splash is repositioned so it follows the window.
        posConnectingForm()
    End Sub

    Private Sub posConnectingForm()
        If (connectingForm IsNot Nothing) Then
            ' Centres the splash under lblExpColP. With the designer values, left is form Left +
            ' 89 + 16 - half the splash width + 3, and top is form Top + Abs(123 - 11) + 20 = Top
            ' + 132.
            connectingForm.Left = Me.Left + (lblExpColP.Left + (lblExpColP.Width / 2)) - (connectingForm.Width / 2) + 3
            connectingForm.Top = Me.Top + Math.Abs(lblExpColP.Top - lblExpColP.Height) + 20
        End If
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' If cancellation has been requested the work is marked cancelled; otherwise the
        ' connecting splash is shown.
        If BackgroundWorker1.CancellationPending Then
            e.Cancel = True
        Else
            showConnecting()
        End If
    End Sub

    ''' <summary>
    ''' The event-handler signature lets this be attached directly to the Click events of locked
    ''' channels, as initRadio and addPanelLbl do.
    ''' </summary>
    Private Sub expireProduct(sender As Object, e As EventArgs)
        Dim expireDg As New ExpiredDialog
        expireDg.TopLevel = True
        expireDg.StartPosition = FormStartPosition.CenterScreen
        expireDg.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Writes the same defaults under Software\Radion, under Software\WA\Radion and as WARegistry
    ''' nodes. Keys under HKEY_LOCAL_MACHINE usually need administrator rights, and any failure
    ''' stops the remaining writes silently.
    ''' </summary>
    Public Sub addToRegistry()
        Try
            Dim key As RegistryKey
            WARegistry.CreateRegistryKey("Radion")
            key = Registry.LocalMachine.OpenSubKey("Software\Radion", True)

            key.SetValue("InstallPath", WARegistry.Encrypt(Application.StartupPath & "/" & Me.ProductName & ".exe"))
            key.SetValue("lch", WARegistry.Encrypt(defaultChannel))
            key.SetValue("sch", WARegistry.Encrypt(defaultSChannel))
            key.SetValue("aot", WARegistry.Encrypt("1"))
            key.SetValue("v", WARegistry.Encrypt(defaultVolume))

            WARegistry.CreateExpirySetting("Radion", Now.Date, 30)

            WARegistry.CreatePermanentKey("WA", "Radion", WARegistry.XML_File)
            key = Registry.LocalMachine.OpenSubKey("Software\WA\Radion", True)

            key.SetValue("InstallPath", WARegistry.Encrypt(Application.StartupPath & "/" & Me.ProductName & ".exe"))
            key.SetValue("lch", WARegistry.Encrypt(defaultChannel))
            key.SetValue("sch", WARegistry.Encrypt(defaultSChannel))
            key.SetValue("aot", WARegistry.Encrypt("1"))
            key.SetValue("v", WARegistry.Encrypt(defaultVolume))
            WARegistry.addNewNode("InstallPath", WARegistry.Encrypt(Application.StartupPath & "/" & Me.ProductName & ".exe"))
            WARegistry.addNewNode("lch", WARegistry.Encrypt(defaultChannel))
            WARegistry.addNewNode("sch", WARegistry.Encrypt(defaultSChannel))
            WARegistry.addNewNode("v", WARegistry.Encrypt(defaultVolume))
            WARegistry.addNewNode("aot", WARegistry.Encrypt("1"))

            WARegistry.CreatePermanentSetting("WA", "Radion", Now.Date, 30)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmRadio_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Keeps the tray icon opposite to the form's visibility and makes the splash follow the
        ' form when it is hidden or shown.
        sysTray.Visible = Not Me.Visible

        If (connectingForm IsNot Nothing) Then
            connectingForm.Visible = Me.Visible
        End If
    End Sub
End Class
