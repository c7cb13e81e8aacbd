' Stands in for the DevExpress WinForms controls (DevExpress.XtraEditors): user control and form
' bases, panels, group boxes, labels, buttons and the message box, on System.Windows.Forms.

Namespace DevExpress.XtraEditors

    ''' <summary>
    ''' On getting the focus (WM_SETFOCUS) Mono's container selects its active control. A validation
    ''' refused outside it can have left that pointing to the refused control; then it selects its own
    ''' first control instead.
    ''' </summary>
    Public Class XtraUserControl
        Inherits UserControl

        Protected Overrides Sub WndProc(ByRef m As Message)
            If m.Msg = &H7 AndAlso ActiveControl IsNot Nothing AndAlso Not Contains(ActiveControl) Then
                SelectNextControl(Nothing, True, True, True, False)
            Else
                MyBase.WndProc(m)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' A form whose border painter may ask for a help button. Windows shows the help button only
    ''' without minimize and maximize boxes, and Mono shows none; so the form adds its own "?"
    ''' button in the top right corner, which raises HelpButtonClicked.
    ''' </summary>
    Public Class XtraForm
        Inherits Form

        Public ReadOnly Property LookAndFeel As New UserLookAndFeel()

        Protected Overridable Function CreateFormBorderPainter() As FormPainter
            Return New FormPainter(Me, LookAndFeel)
        End Function

        Protected Overrides Sub OnLoad(e As EventArgs)
            Dim painter As FormPainter = CreateFormBorderPainter()
            If painter IsNot Nothing AndAlso painter.AddsHelpButton(Me) Then
                Dim help As New Button() With {.Text = "?", .Size = New Size(22, 22), .Margin = Padding.Empty, .TabStop = False,
                                               .Anchor = AnchorStyles.Top Or AnchorStyles.Right}
                help.Location = New Point(ClientSize.Width - help.Width - 2, 2)
                AddHandler help.Click, Sub() OnHelpButtonClicked(New CancelEventArgs())
                Controls.Add(help)
                help.BringToFront()
            End If
            MyBase.OnLoad(e)
        End Sub
    End Class

    Public Class PanelControl
        Inherits Panel
        Implements ISupportInitialize

        Private _borderStyle As BorderStyles = BorderStyles.HotFlat

        Public Sub New()
            MyBase.BorderStyle = Global.System.Windows.Forms.BorderStyle.FixedSingle
        End Sub

        Public ReadOnly Property Appearance As New AppearanceObject()
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel()

        Public Shadows Property BorderStyle As BorderStyles
            Get
                Return _borderStyle
            End Get
            Set(value As BorderStyles)
                _borderStyle = value
                MyBase.BorderStyle = If(value = BorderStyles.NoBorder, Global.System.Windows.Forms.BorderStyle.None, Global.System.Windows.Forms.BorderStyle.FixedSingle)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A panel with its Text as a caption bar above the children.</summary>
    Public Class GroupControl
        Inherits PanelControl

        ''' <summary>
        ''' The caption height is fixed at 20 pixels in this stub. DevExpress's GroupControl sizes
        ''' its caption from the skin and the caption font, so here a large AppearanceCaption font
        ''' is cut to this band.
        ''' </summary>
        Private Const CaptionHeight As Integer = 20

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        Public ReadOnly Property AppearanceCaption As New AppearanceObject()

        Public Overrides ReadOnly Property DisplayRectangle As Rectangle
            Get
                Dim area As Rectangle = MyBase.DisplayRectangle
                Return New Rectangle(area.X, area.Y + CaptionHeight, area.Width, Math.Max(0, area.Height - CaptionHeight))
            End Get
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim caption As New Rectangle(0, 0, ClientSize.Width, CaptionHeight)
            e.Graphics.FillRectangle(SystemBrushes.ControlLight, caption)
            Dim captionFont As Font = If(AppearanceCaption.Options.UseFont AndAlso AppearanceCaption.Font IsNot Nothing, AppearanceCaption.Font, Font)
            TextRenderer.DrawText(e.Graphics, Text, captionFont, Rectangle.Inflate(caption, -4, 0), ForeColor,
                                  TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub
    End Class

    Public Enum LabelAutoSizeMode
        None
        Horizontal
    End Enum

    Public Class LabelControl
        Inherits Label

        Private _borderStyle As BorderStyles = BorderStyles.NoBorder

        Public Sub New()
            TextAlign = ContentAlignment.MiddleLeft
        End Sub

        Public ReadOnly Property Appearance As New AppearanceObject()
        ''' <summary>
        ''' This stub only stores the mode and never resizes the label. In DevExpress's
        ''' LabelControl, Horizontal makes the label grow in width to fit its text.
        ''' </summary>
        Public Property AutoSizeMode As LabelAutoSizeMode

        Public Shadows Property BorderStyle As BorderStyles
            Get
                Return _borderStyle
            End Get
            Set(value As BorderStyles)
                _borderStyle = value
                MyBase.BorderStyle = If(value = BorderStyles.NoBorder, Global.System.Windows.Forms.BorderStyle.None, Global.System.Windows.Forms.BorderStyle.FixedSingle)
            End Set
        End Property
    End Class

    Public Class HyperlinkLabelControl
        Inherits LabelControl

        Public Event HyperlinkClick(sender As Object, e As HyperlinkClickEventArgs)

        Public Sub New()
            ForeColor = Color.Blue
        End Sub

        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            RaiseEvent HyperlinkClick(Me, New HyperlinkClickEventArgs())
        End Sub
    End Class

    Public Class SimpleButton
        Inherits Button
    End Class

    ''' <summary>A horizontal line.</summary>
    Public Class SeparatorControl
        Inherits Control
        Implements ISupportInitialize

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.DrawLine(SystemPens.ControlDark, 0, Height \ 2, Width, Height \ 2)
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            Invalidate()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public NotInheritable Class XtraMessageBox
        Private Sub New()
        End Sub

        ''' <summary>
        ''' The lookAndFeel argument is ignored, and the plain Windows Forms message box is shown.
        ''' DevExpress's XtraMessageBox draws its own box, skinned by the look and feel it is given.
        ''' </summary>
        Public Shared Function Show(lookAndFeel As UserLookAndFeel, text As String, caption As String, buttons As MessageBoxButtons, icon As MessageBoxIcon) As DialogResult
            Return MessageBox.Show(text, caption, buttons, icon)
        End Function
    End Class

End Namespace
