' Stands in for the DevExpress WinForms controls (DevExpress.LookAndFeel, DevExpress.Skins and
' DevExpress.Skins.XtraForm): the look-and-feel setting and the form painter that decides on the
' help button.

Namespace DevExpress.Skins

    Public Interface ISkinProvider
    End Interface

End Namespace

Namespace DevExpress.LookAndFeel

    ''' <summary>Stored only; the stand-in draws with the system look.</summary>
    Public Class UserLookAndFeel
        Implements Skins.ISkinProvider

        Public Property UseDefaultLookAndFeel As Boolean = True
    End Class

End Namespace

Namespace DevExpress.Skins.XtraForm

    ''' <summary>
    ''' Paints a form's title bar; here it only decides whether the form gets a help button
    ''' (XtraForm adds one when ShouldAddHelpButton says so).
    ''' </summary>
    Public Class FormPainter
        Public Sub New(owner As Control, provider As ISkinProvider)
        End Sub

        ''' <summary>Like Windows: a help button only on forms without minimize and maximize boxes.</summary>
        Protected Overridable Function ShouldAddHelpButton(form As Form) As Boolean
            Return form.HelpButton AndAlso Not form.MinimizeBox AndAlso Not form.MaximizeBox
        End Function

        Friend Function AddsHelpButton(form As Form) As Boolean
            Return ShouldAddHelpButton(form)
        End Function
    End Class

End Namespace
