' Runs the registration dialog for a trial build, which keeps the registered user, date and
' license quantity as public state that other code reads. A lazily created registration object
' does the key checking: the OK button hands it the typed name and code, and its overwrite request
' event is answered with a Yes/No box. In this trial, isRegistered always reports success, so the
' dialog mainly shows messages. The quantity value selects the license text that licenseText
' builds.
Option Strict Off
Option Explicit On
Friend Class frmRegister
    Inherits System.Windows.Forms.Form

    Public programName As String
    ''' <summary>
    ''' Set by isRegistered and by a successful registration; it decides whether Cancel ends the
    ''' application and which invalid-key message is shown.
    ''' </summary>
    Public oldValidRegistration As Boolean
    Public inRunMode As Boolean
    ''' <summary>
    ''' Becomes true only after seeDisclaimerAcceptance has asked the info form to show the
    ''' disclaimer.
    ''' </summary>
    Public disclaimerReady As Boolean

    'Private earlier licensed UserId name:
    Public regUserId As String
    ''' <summary>
    ''' Read as a license kind: 33 means a server license, 34 a school license, 1 or less a standard
    ''' license, and values from 2 to 32 a machine count.
    ''' </summary>
    Public regQuantity As Integer = 0
    Public regDate As Date

    ''' <summary>
    ''' Declared WithEvents so that reg_RequestUserOverwrite can answer its overwrite prompt; it is
    ''' created on demand in setlicenseTerms or on form load.
    ''' </summary>
    Private WithEvents reg As clsReg

    Public Function regSchoollicense() As Boolean
        Return (regQuantity = 34)
    End Function
    Public Function regServerlicense() As Boolean
        Return (regQuantity = 33)
    End Function


    ''' <summary>
    ''' Creates the registration object if needed, so terms can be set before the form has loaded;
    ''' the returned flag is discarded, and any error is shown in a message box rather than raised
    ''' to the caller.
    ''' </summary>
    Public Sub setlicenseTerms(ByVal prg As String, ByVal licLevel As Integer)
        On Error GoTo L0
        If reg Is Nothing Then
            reg = New clsReg
        End If
        Dim myBool As Boolean = reg.setlicenseTerms(prg, licLevel)
        Exit Sub
L0:
        MsgBox(prg & " setlicenseTerms error:" & vbCrLf & Err.Description)
    End Sub

    Public Sub doRegister()
        MsgBox("This is the 30 days TRIAL version with limited functionality." & vbCrLf & _
               "This version does not require any registration!")
    End Sub

    ''' <summary>
    ''' Always returns True and marks an old registration as valid, so Cancel only closes the dialog
    ''' instead of ending the program.
    ''' </summary>
    Public Function isRegistered() As Boolean
        oldValidRegistration = True
        Return True
    End Function

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim myerrstr As String, RetVal As Integer
        Dim tmpUserId As String, tmpCode As String
        Dim tmpDate As Date
        Dim tmpQty As Integer

        myerrstr = ""
        tmpUserId = Trim(txtUserName.Text)
        tmpCode = UCase(Trim(txtCode.Text))

        ' Re-entering the stored, non-empty user name with an empty code is treated as no change,
        ' and the dialog closes without a check.
        If tmpUserId <> "" And tmpUserId = regUserId And tmpCode = "" Then
            ' the same as we have - nothing to do
            Me.Close()
            Exit Sub
        End If

        Dim retValue As clsReg.enumTryToRegisterReturn
        retValue = clsReg.enumTryToRegisterReturn.eNotValid
        ' The time of the attempt is passed in and, on success, kept as regDate together with the
        ' user id and quantity.
        tmpDate = Now
        retValue = reg.TryToRegister(tmpUserId, tmpCode, tmpDate, tmpQty)
        If retValue = clsReg.enumTryToRegisterReturn.eRegistrationOK Then
            ' Valid registration
            oldValidRegistration = True
            ' Set used id/date for later check
            regUserId = tmpUserId
            regDate = tmpDate
            regQuantity = tmpQty
            MsgBox("Registration done!")
            Me.Close()
            Exit Sub
        ElseIf retValue = clsReg.enumTryToRegisterReturn.eCanceledByUser Then
            ' Do nothing!
            Exit Sub
        ElseIf retValue = clsReg.enumTryToRegisterReturn.eNolicenseTermsMentioned Then
            MsgBox("license terms not yet set. Program error!?")
            Exit Sub
        ElseIf retValue = clsReg.enumTryToRegisterReturn.eNotValid And oldValidRegistration Then
            ' Invalid new but valid old:
            MsgBox("Could not register that name and code!" & vbCrLf & "The program is already registered!")
            Exit Sub
        ElseIf retValue = clsReg.enumTryToRegisterReturn.eNotValid Then
            myerrstr = "That registration key pair is not valid!"
        ElseIf retValue = clsReg.enumTryToRegisterReturn.eNotValidForThisProgram Then
            myerrstr = "That registration key pair is not valid for this program or this program version!"
        End If
        ' Also reached for any return value not matched above; myerrstr then stays empty and only
        ' the general lines are shown.
        MsgBox(myerrstr & vbCrLf & _
           "This version of " & programName & " cannot be used until you enter a valid registration key pair." & _
           vbCrLf & "Please look for support at www.northwind-instruments.example or contact your dealer!")
    End Sub
    Public Sub seeDisclaimerAcceptance()
        frmInfo.tellDisclaimer()
        disclaimerReady = True
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Without an earlier valid registration, End stops the whole application after the dialog
        ' closes.
        If Not oldValidRegistration Then
            MsgBox("This version of " & programName & " cannot be used until it is properly registered!")
            ' The user should agree. So we shut down!
            Me.Close()
            End
        Else
            ' The user has a valid registration from before - so if he wants to investigate, it is OK!
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Builds the disclaimer followed by license terms chosen by regQuantity; the school text
    ''' replaces every other term.
    ''' </summary>
    Public Function licenseText(ByRef prg As String) As String
        Dim qstr As String, disclaimer As String
        Dim mytext As String
        disclaimer = "User license and Disclaimer:" & vbCrLf & _
                     "The " & prg & " program is supplied ""as-is"". The author (Northwind Instruments Ltd) disclaims all warranties, expressed or implied, including, without limitation, the warranties of merchantability and of fitness for any purpose. The author assumes no liability for damages, direct or consequential, which may result from the use or inability to use this program."
        qstr = ""
        If Not regSchoollicense() Then
            ' For example, a quantity of 5 gives "limited to installation on 5 machines", while a
            ' quantity above 34 adds no limit sentence, only the backup paragraph.
            If regQuantity <= 1 Then
                qstr = "After buying a standard license for this program, use of the program is limited to " & vbCrLf & _
                    "EITHER usage on one single personal computer not used as a server" & vbCrLf & _
                    "OR usage by one single person on at most two computers."
            ElseIf regQuantity < 33 Then
                qstr = "Your license for this program is limited to installation on " & _
                    regQuantity.ToString & " machines, none of them used as a server."
            ElseIf regQuantity = 33 Then
                qstr = "Your license for this program is limited to installation on one server."
            End If
            qstr += vbCrLf & vbCrLf & "Only a single copy may be made of this program solely for backup or archival purposes. The program may also be transferred to a single hard disk. Any use of this program in violation of the above is not licensed." & _
                 vbCrLf & vbCrLf & "For education and classroom use there is a ""School license"" available, see" & vbCrLf & _
                 "http://www.northwind-instruments.example/forfun/dendro/index.php?buy_myCommerce"
        End If
        If regSchoollicense() Then
            qstr = "After buying a ""school license"" for this program, use of it is unlimited for education within your school or institute!"
            qstr += vbCrLf & vbCrLf & "LICENSE CONDITIONS:" & vbCrLf & vbCrLf & _
                 "You may not publish these programs or your license key information on the internet or in any other way" & vbCrLf & _
                 " make them publicly available or available to a wider audience." & vbCrLf & vbCrLf & _
                 "The ""school license"" with its programs is intended only for educational activities within your local organization." & vbCrLf & _
                 "You may individually enable your limited group classroom students to install the programs on their private computers - " & vbCrLf & _
                 "but you should especially see that this will never give a wider audience access to the programs or to your license key pair(s)."
        End If
        mytext = disclaimer & vbCrLf & vbCrLf & qstr
        Return mytext
    End Function

    Private Sub frmRegister_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Places the form a third of the way down the primary screen and centres it across, e.g.
        ' 1080 high and 1920 wide with a 400-wide form gives Top 360 and Left 760.
        Me.Top = Screen.PrimaryScreen.Bounds.Height \ 3
        Me.Left = (Screen.PrimaryScreen.Bounds.Width - Me.Width) \ 2
        If reg Is Nothing Then
            reg = New clsReg
        End If
        ' When a registration already exists, Cancel receives the focus, so Enter leaves without
        ' changes.
        If oldValidRegistration Then
            cmdCancel.Focus()
        End If
    End Sub

    Private Sub reg_RequestUserOverwrite(ByRef CurrentUserId As String, ByRef ResponseYes As Boolean) Handles reg.RequestUserOverwrite
        ' ResponseYes is passed by reference, which carries the user's answer back to the
        ' registration object.
        ResponseYes = (MsgBox("Do you really want to downgrade your license level? (Current registered user is: " & CurrentUserId & ")", MsgBoxStyle.YesNo) = MsgBoxResult.Yes)
    End Sub

    Private Sub frmRegister_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Stretches both text boxes to 25 pixels short of the right edge, never below 100 wide; a
        ' 400-wide form with a box at Left 100 gives 275.
        txtUserName.Width = Math.Max(100, Me.Width - txtUserName.Left - 25)
        txtInfo.Width = Math.Max(100, Me.Width - txtInfo.Left - 25)
    End Sub
End Class
