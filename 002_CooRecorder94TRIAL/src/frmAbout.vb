' The About dialog fills its title, description, trial notice and license text when it loads, and
' centres itself on the primary screen. It re-lays out its controls on every resize. Helper
' functions build the version string and look for a companion executable under the program-files
' folder. doResize stacks the labels upward from the OK button, so the license box is sized last,
' from the positions already set.
#Region "Imports"
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports WindowsControlLibrarySyrenia1
#End Region

Friend Class frmAbout
    Inherits System.Windows.Forms.Form



    Dim versionDate As String = "Sept 10 2019"
    Dim createdOn As String = "NF35 VS2008"

    Dim useCDendroExe As String = "\CDendro94\CDendro94TRIAL.exe"

    Function CooRecorderVersion() As String

        Dim a As String = "9.4" & " " & versionDate
        CooRecorderVersion = a

    End Function

    Function syreniaDirectory() As String
        Dim progdir, s1 As String
        progdir = ""
        s1 = ""
        ' GetEnvironmentVariable returns Nothing for an unset variable, and VB treats Nothing = ""
        ' as True, so the plain PROGRAMFILES fallback still runs.
        If progdir = "" Then progdir = System.Environment.GetEnvironmentVariable("PROGRAMFILES(X86)")
        If progdir = "" Then progdir = System.Environment.GetEnvironmentVariable("PROGRAMFILES")
        syreniaDirectory = ""
        ' If neither variable is set, the function returns an empty string instead of a bare
        ' subfolder name.
        If progdir <> "" Then s1 = progdir & "\Syrenia"
        syreniaDirectory = s1
    End Function

    Function twinProgramKeyByDefault() As String
        Dim s, so As String
        s = ""
        so = syreniaDirectory()
        If so <> "" Then s = so & useCDendroExe

        ' When the folder is unknown, s is "" and goes to Mathlib.lookfile. Any path it rejects
        ' makes the function return "".
        If Not Mathlib.lookfile(s) Then s = ""
        twinProgramKeyByDefault = s

    End Function

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.lblTitle.Text = "Syrenia" & " " & frmRegister.programName
        ' Centring example: a 1920-wide screen and a 400-wide form give Left = 760.
        Me.Left = (Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2
        Me.Top = (Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2

        Me.Text2.Text = "Syrenia" & " " & frmRegister.programName & " - Image Coordinate Recording program" & vbCrLf & _
        "Version: " & CooRecorderVersion() & "  Created on " & createdOn & vbCrLf & _
         "This program is used for recording of image coordinates" & vbCrLf & _
                  "for scientific data analysis."

        Me.lblRegisteredTo.Text = ">>>Limited TRIAL Version of CooRecorder<<<"
        Me.txtlicense.Text = frmRegister.licenseText(frmRegister.programName)


    End Sub


    Private Sub frmAbout_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Call doResize()
    End Sub

    Private Sub doResize()
        Dim i As Integer
        Dim fw As Integer
        i = 25

        fw = Me.Width
        Me.lblTitle.Left = i
        ' Controls get a 25-pixel margin on each side and at least 100 pixels of width. A 500-wide
        ' form gives 450.
        lblTitle.Width = Math.Max(100, fw - 2 * i)
        Me.picIcon.Left = Math.Max(10, (fw - Me.picIcon.Width) \ 2)
        Me.lblRegisteredTo.Left = i
        Me.lblRegisteredTo.Width = Math.Max(100, fw - 2 * i)
        Me.Text2.Left = i
        Me.Text2.Width = Math.Max(100, fw - 2 * i)

        Me.txtlicense.Left = i
        Me.txtlicense.Width = Math.Max(100, fw - 2 * i)

        ' The OK button sits 50 pixels above the form's outer bottom edge, aligned to the right
        ' margin.
        Me.cmdOK.Top = Me.Height - Me.cmdOK.Height - 50
        Me.cmdOK.Left = Me.Width - Me.cmdOK.Width - i

        Label1.Left = i
        ' Label1's bottom edge lines up with the OK button's bottom.
        Label1.Top = cmdOK.Top + cmdOK.Height - Label1.Height

        Label4.Left = i
        Label4.Top = Label1.Top - 15
        Label4.Width = Math.Max(100, fw - 2 * i)
        Label3.Left = i
        ' Each label is placed 5 pixels above the one below it. Label4 is 15 pixels above Label1's
        ' top.
        Label3.Top = Label4.Top - Label3.Height - 5
        Label3.Width = Label4.Width

        Label5.Left = i
        Label5.Top = Label3.Top - Label5.Height - 5
        Label5.Width = Label4.Width
        Label6.Left = i
        Label6.Top = Label5.Top - Label6.Height - 5
        Label6.Width = Label4.Width
        Label2.Left = i
        Label2.Top = Label6.Top - Label2.Height - 5
        Label2.Width = Label4.Width

        ' The license box stretches to 20 pixels above Label2, with a minimum of 100. This only
        ' works after the label stack is positioned.
        txtlicense.Height = Math.Max(100, Label2.Top - txtlicense.Top - 20)

    End Sub

    
End Class
