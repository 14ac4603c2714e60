''' <summary>
''' Event data holding a ColorHandler.RGB value and a ColorHandler.HSV value, both set once by the
''' constructor and exposed to event handlers only through read-only properties.
''' </summary>
Public Class ColorChangedEventArgs
    Inherits EventArgs

    Private mRGB As ColorHandler.RGB
    Private mHSV As ColorHandler.HSV

    Public Sub New(ByVal RGB As ColorHandler.RGB, ByVal HSV As ColorHandler.HSV)
        Me.mRGB = RGB
        Me.mHSV = HSV
    End Sub

    Public ReadOnly Property RGB() As ColorHandler.RGB
        Get
            Return Me.mRGB
        End Get
    End Property

    Public ReadOnly Property HSV() As ColorHandler.HSV
        Get
            Return Me.mHSV
        End Get
    End Property

End Class
