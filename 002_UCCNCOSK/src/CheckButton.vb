''' <summary>
''' A button that stays in or out: each change of Checked shows on its face, light green while
''' checked.
''' </summary>
Public Class CheckButton
    Inherits Button

    Private _Checked As Boolean

    Public Property Checked() As Boolean
        Get
            Return _Checked
        End Get
        Set(ByVal value As Boolean)
            _Checked = value
            BackColor = If(value, Color.LightGreen, SystemColors.Control)
        End Set
    End Property

End Class
