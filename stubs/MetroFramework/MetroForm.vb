' Stand-in for the MetroFramework UI library, which no registry here serves: a Form with the
' members WeaterStation uses. Style paints a band in its colour across the top with the title
' beneath it, so the colour shows the connection state.
Imports System.Drawing
Imports System.Windows.Forms

Namespace MetroFramework

    Public Enum MetroColorStyle
        Blue
        Green
        Pink
        Red
    End Enum

    Namespace Forms

        Public Enum MetroFormShadowType
            DropShadow
        End Enum

        Public Class MetroForm
            Inherits Form

            Private Shared ReadOnly StyleColors As Color() = {Color.DodgerBlue, Color.SeaGreen, Color.DeepPink, Color.Red}
            Private _style As MetroColorStyle

            Public Sub New()
                SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
            End Sub

            Public Property Style As MetroColorStyle
                Get
                    Return _style
                End Get
                Set(value As MetroColorStyle)
                    _style = value
                    Invalidate()
                End Set
            End Property

            Public Property Resizable As Boolean
                Get
                    Return FormBorderStyle = FormBorderStyle.Sizable
                End Get
                Set(value As Boolean)
                    FormBorderStyle = If(value, FormBorderStyle.Sizable, FormBorderStyle.FixedSingle)
                End Set
            End Property

            ''' <summary>
            ''' The stub only stores ShadowType and draws no shadow, whereas MetroFramework's
            ''' MetroForm draws the chosen shadow around the window.
            ''' </summary>
            Public Property ShadowType As MetroFormShadowType

            Protected Overrides Sub OnTextChanged(e As EventArgs)
                MyBase.OnTextChanged(e)
                Invalidate()
            End Sub

            Protected Overrides Sub OnPaint(e As PaintEventArgs)
                MyBase.OnPaint(e)
                Using band As New SolidBrush(StyleColors(_style))
                    e.Graphics.FillRectangle(band, 0, 0, ClientSize.Width, 5)
                End Using
                Using title As New Font(Font.FontFamily, 18)
                    TextRenderer.DrawText(e.Graphics, Text, title, New Point(Padding.Left, 15), ForeColor)
                End Using
            End Sub

        End Class

    End Namespace

End Namespace
