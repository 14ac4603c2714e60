''' <summary>
''' frmRegister is part 002's form, so this program's My.Forms has no default instance of it;
''' this property gives the program that one instance.
''' </summary>
Friend Module frmRegisterInstance
    Private _frmRegister As CooRecorder94TRIAL.frmRegister
    Friend ReadOnly Property frmRegister() As CooRecorder94TRIAL.frmRegister
        Get
            If _frmRegister Is Nothing OrElse _frmRegister.IsDisposed Then _frmRegister = New CooRecorder94TRIAL.frmRegister
            Return _frmRegister
        End Get
    End Property
End Module
