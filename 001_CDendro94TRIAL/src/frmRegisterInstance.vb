''' <summary>
''' frmRegister is part 002's form, so this program's My.Forms has no default instance of it;
''' this property gives the program part 002's one instance, the one its frmInfo reads.
''' </summary>
Friend Module frmRegisterInstance
    Friend ReadOnly Property frmRegister() As CooRecorder94TRIAL.frmRegister
        Get
            Return CooRecorder94TRIAL.My.MyProject.Forms.frmRegister
        End Get
    End Property
End Module
