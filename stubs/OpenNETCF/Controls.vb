' Stand-in for the OpenNETCF Compact Framework controls: thin subclasses of the WinForms
' controls with the members the program's designers set.
Namespace Global.OpenNETCF.Drawing
    Public Enum ContentAlignment
        MiddleCenter = System.Drawing.ContentAlignment.MiddleCenter
    End Enum
End Namespace

Namespace Global.OpenNETCF.Windows.Forms

    Public Enum LinkBehavior
        NeverUnderline = System.Windows.Forms.LinkBehavior.NeverUnderline
    End Enum

    Public Class LinkLabelLinkClickedEventArgs
        Inherits EventArgs
    End Class

    Public Delegate Sub LinkLabelLinkClickedEventHandler(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)

    ''' <summary>A link label that raises LinkClicked when its text is clicked.</summary>
    Public Class LinkLabel
        Inherits System.Windows.Forms.LinkLabel

        Public Shadows Event LinkClicked As LinkLabelLinkClickedEventHandler

        Public Shadows Property LinkBehavior() As LinkBehavior
            Get
                Return CType(MyBase.LinkBehavior, LinkBehavior)
            End Get
            Set(ByVal value As LinkBehavior)
                MyBase.LinkBehavior = CType(value, System.Windows.Forms.LinkBehavior)
            End Set
        End Property

        Protected Overrides Sub OnLinkClicked(ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
            MyBase.OnLinkClicked(e)
            RaiseEvent LinkClicked(Me, New LinkLabelLinkClickedEventArgs())
        End Sub
    End Class

    ''' <summary>A button with the extra colours of the handheld button. It paints itself flat, its
    ''' text centred and never clipped away, as the handheld's short buttons need.</summary>
    Public Class ButtonEx
        Inherits System.Windows.Forms.Button

        Public ActiveBackColor As System.Drawing.Color
        Public ActiveBorderColor As System.Drawing.Color
        Public ActiveForeColor As System.Drawing.Color
        Public BorderColor As System.Drawing.Color
        Public BorderStyle As System.Windows.Forms.BorderStyle
        Public DisabledBackColor As System.Drawing.Color
        Public DisabledBorderColor As System.Drawing.Color
        Public TransparentImage As Boolean

        Public Shadows Property TextAlign() As OpenNETCF.Drawing.ContentAlignment
            Get
                Return CType(MyBase.TextAlign, OpenNETCF.Drawing.ContentAlignment)
            End Get
            Set(ByVal value As OpenNETCF.Drawing.ContentAlignment)
                MyBase.TextAlign = CType(value, System.Drawing.ContentAlignment)
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            Dim back As System.Drawing.Color = If(Enabled, BackColor, DisabledBackColor)
            If back.IsEmpty Then back = BackColor
            e.Graphics.Clear(back)
            If Image IsNot Nothing Then e.Graphics.DrawImage(Image, (Width - Image.Width) \ 2, (Height - Image.Height) \ 2)
            System.Windows.Forms.TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, _
                If(Enabled, ForeColor, System.Drawing.SystemColors.GrayText), _
                System.Windows.Forms.TextFormatFlags.HorizontalCenter Or System.Windows.Forms.TextFormatFlags.VerticalCenter Or System.Windows.Forms.TextFormatFlags.NoClipping)
            System.Windows.Forms.ControlPaint.DrawBorder(e.Graphics, ClientRectangle, System.Drawing.SystemColors.ControlDark, System.Windows.Forms.ButtonBorderStyle.Solid)
        End Sub
    End Class

    Public Class GroupBox
        Inherits System.Windows.Forms.GroupBox
    End Class

    Public Enum TextBoxStyle
        None
    End Enum

    Public Class TextBoxEx
        Inherits System.Windows.Forms.TextBox

        Public Style As TextBoxStyle
    End Class

    Public Enum Day
        [Default] = -1
    End Enum

    ''' <summary>A month calendar in the handheld's sans serif font (Mono draws no days in its default one).</summary>
    Public Class MonthCalendar
        Inherits System.Windows.Forms.MonthCalendar

        Public Sub New()
            Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, 8)
        End Sub

        Public Shadows Property FirstDayOfWeek() As Day
            Get
                Return Day.Default
            End Get
            Set(ByVal value As Day)
                MyBase.FirstDayOfWeek = System.Windows.Forms.Day.Default
            End Set
        End Property
    End Class

End Namespace
