' Captures a signature from a Topaz SigPlusNET tablet control and saves it as a JPEG. On load, the
' target file name is fixed: a timestamped name in the folder from settings, or the first
' command-line argument. Sign Now enables the tablet. Save/Close renders the image, saves it only
' if the receipt string is not "0", and then exits the application in every case. The settings
' menu changes only the stored folder for later runs.
Imports System.IO
Imports Topaz
Public Class Form1
    Private gSaveLoc, gSaveFile As String 'file location on local C drive

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        ' The folder comes from settings even when a command-line argument points the file
        ' elsewhere, so this folder may be created and never used.
        If Directory.Exists(gSaveLoc) = False Then
            Directory.CreateDirectory(gSaveLoc)
        End If

        SigPlusNET1.SetImageXSize(500)
        SigPlusNET1.SetImageYSize(150)
        SigPlusNET1.SetJustifyMode(5)
        Dim sigDraw As Image
        sigDraw = SigPlusNET1.GetSigImage()
        Dim sigStr As String
        sigStr = SigPlusNET1.GetSigReceiptAscii()
        ' A receipt of "0" skips saving, yet the app still exits below.
        If sigStr = "0" Then
        Else
            Try
                ' The target's folder, which a command-line path may name before it exists
                Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(gSaveFile)))
                'save the jpg 
                sigDraw.Save(gSaveFile, Imaging.ImageFormat.Jpeg)
            Catch
                ' A failed save only shows a message, and the app still closes afterwards.
                MsgBox("Save Failed: " & gSaveFile)
            Finally

            End Try

            SigPlusNET1.SetJustifyMode(0)
        End If
        System.Windows.Forms.Application.Exit()
    End Sub

    Private Sub cmdClear_Click(sender As Object, e As EventArgs) Handles cmdClear.Click
        SigPlusNET1.ClearTablet()
    End Sub

    Private Sub cmdSign_Click(sender As Object, e As EventArgs) Handles cmdSign.Click
        ' Sets the tablet state to 1 before signing, and the recolored buttons point the user to
        ' Save/Close next.
        SigPlusNET1.SetTabletState(1)
        cmdClose.BackColor = Color.LightGreen
        cmdSign.BackColor = Color.LightGray
    End Sub

    ''' <summary>
    ''' Ends the process at once, so no image is saved.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        End
    End Sub

    Private Sub NotesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NotesToolStripMenuItem.Click
        MsgBox("Click Sign Now then sign, Click Save/Close when finished")

    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        MsgBox("CC0 Freeing content globally without restrictions")

    End Sub

    ''' <summary>
    ''' The new folder is stored for later runs; gSaveFile keeps the folder chosen at load.
    ''' A cancelled prompt changes nothing.
    ''' </summary>
    Private Sub SetSaveLocationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetSaveLocationToolStripMenuItem.Click
        gSaveLoc = My.Settings.SigPath
        If gSaveLoc = "" Then
            gSaveLoc = "c:\parcs11\sig\"
        End If
        Dim folder As String = InputBox("Enter save folder 'c:\parcs11\sig\' :", "Set Signature Save Folder", gSaveLoc)
        ' Cancel and an empty entry both return "", so neither one replaces the stored folder.
        If folder = "" Then Exit Sub
        gSaveLoc = folder
        My.Settings.SigPath = gSaveLoc
        My.Settings.Save()
    End Sub

    Private Sub BuildToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BuildToolStripMenuItem.Click
        MsgBox("Build 150")
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim datStr As String
        datStr = DateTime.Now.ToString("yyyyMMddHHmmss")
        gSaveLoc = My.Settings.SigPath
        If gSaveLoc = "" Then
            gSaveLoc = "c:\parcs11\sig\"
            gSaveFile = "c:\parcs11\sig\" & datStr & ".jpg"
        Else
            ' Names are unique only per second.
            gSaveFile = Path.Combine(gSaveLoc, datStr & ".jpg")
        End If

        Dim strParams() As String = System.Environment.GetCommandLineArgs()
        Dim count As Integer
        For count = 0 To strParams.GetUpperBound(0)
            ' Index 0 is the program path, so only the first real argument overrides the file, and
            ' any further arguments are ignored.
            If count = 1 Then
                gSaveFile = strParams(1)
            End If
        Next
        Info_F.Text = gSaveFile

    End Sub


End Class
