' Stand-in for the Pocket PC's soft keyboard panel (Microsoft.WindowsCE.Forms.InputPanel), a device
' that this machine does not have. It holds only what TextInput1 uses: while Enabled, the keyboard
' covers the lower 80 pixels of the 268-pixel desktop of a 240 by 320 screen.
Namespace Global.Microsoft.WindowsCE.Forms

    Public Class InputPanel
        Inherits System.ComponentModel.Component

        Public Property Enabled As Boolean

        Public ReadOnly Property VisibleDesktop As Rectangle
            Get
                Return New Rectangle(0, 0, 240, If(Enabled, 188, 268))
            End Get
        End Property

    End Class

End Namespace
