' Stand-in for WindowsControlLibrarySyrenia1.pictureBoxGetKey, a control of an outside library that can't be had here.
' A picture box that takes the focus and raises LeftOrRightKeyPressed for the Left and Right keys; a handler that sets
' Cancel swallows the key. The program draws on it through its own buffer, so it keeps no double buffer that would paint over that.
Namespace WindowsControlLibrarySyrenia1

    Public Class pictureBoxGetKey
        Inherits System.Windows.Forms.PictureBox

        Public Event LeftOrRightKeyPressed(ByVal keyData As Keys, ByRef Cancel As Boolean)

        Public Sub New()
            SetStyle(ControlStyles.Selectable, True)
            SetStyle(ControlStyles.OptimizedDoubleBuffer, False)
            TabStop = True
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Focus()
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            If keyData = Keys.Left OrElse keyData = Keys.Right Then Return True
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            If keyData = Keys.Left OrElse keyData = Keys.Right Then
                Dim cancel As Boolean = False
                RaiseEvent LeftOrRightKeyPressed(keyData, cancel)
                If cancel Then Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

    End Class

End Namespace
