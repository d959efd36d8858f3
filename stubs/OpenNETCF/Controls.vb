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

    ''' <summary>A link label as the handheld draws it: its Text on one line from its top left, in
    ''' LinkColor (underlined unless NeverUnderline, grey when disabled), cut at its edges. A click
    ''' anywhere on it raises LinkClicked.</summary>
    Public Class LinkLabel
        Inherits System.Windows.Forms.Label

        Public Event LinkClicked As LinkLabelLinkClickedEventHandler

        Public LinkColor As System.Drawing.Color = System.Drawing.Color.Blue
        Public VisitedLinkColor As System.Drawing.Color
        Public LinkBehavior As LinkBehavior

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            RaiseEvent LinkClicked(Me, New LinkLabelLinkClickedEventArgs())
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            Dim color As System.Drawing.Color = If(Enabled, LinkColor, System.Drawing.SystemColors.GrayText)
            Dim flags As System.Windows.Forms.TextFormatFlags = System.Windows.Forms.TextFormatFlags.SingleLine Or System.Windows.Forms.TextFormatFlags.NoPadding
            Using linkFont As New System.Drawing.Font(Font, Font.Style And Not System.Drawing.FontStyle.Underline)
                System.Windows.Forms.TextRenderer.DrawText(e.Graphics, Text, linkFont, System.Drawing.Point.Empty, color, flags)
                If LinkBehavior = Global.OpenNETCF.Windows.Forms.LinkBehavior.NeverUnderline Then Return
                ' The underline is drawn at the foot of the line: libgdiplus leaves it out at some fonts and sizes.
                Dim y As Integer = Math.Min(linkFont.Height, Height) - 1
                Using pen As New System.Drawing.Pen(color)
                    e.Graphics.DrawLine(pen, 0, y, System.Windows.Forms.TextRenderer.MeasureText(Text, linkFont, Size, flags).Width, y)
                End Using
            End Using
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
