' Stands in for the DevExpress WinForms controls (DevExpress.XtraSplashScreen and
' DevExpress.XtraWaitForm): a wait form shown over its parent while work runs on the same thread.

Namespace DevExpress.XtraWaitForm

    ''' <summary>A wait form; SplashScreenManager.SendCommand hands it commands.</summary>
    Public Class WaitForm
        Inherits XtraForm

        Public Overridable Sub ProcessCommand(cmd As [Enum], arg As Object)
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraSplashScreen

    Public Class SplashScreenManagerProperties
        Public Property UseFadeInEffect As Boolean
        Public Property UseFadeOutEffect As Boolean
    End Class

    ''' <summary>
    ''' Shows a wait form of the given type centred over the parent's form. The caller keeps the
    ''' thread busy, so the form is repainted at once after it opens and after each command.
    ''' </summary>
    Public Class SplashScreenManager
        Inherits Component

        Private ReadOnly _parent As Control
        Private ReadOnly _splashFormType As Type
        Private _form As XtraWaitForm.WaitForm

        Public Sub New(parent As Control, splashFormType As Type, useFadeIn As Boolean, useFadeOut As Boolean, parentType As Type)
            _parent = parent
            _splashFormType = splashFormType
            Properties.UseFadeInEffect = useFadeIn
            Properties.UseFadeOutEffect = useFadeOut
        End Sub

        Public ReadOnly Property Properties As New SplashScreenManagerProperties()

        Public ReadOnly Property IsSplashFormVisible As Boolean
            Get
                Return _form IsNot Nothing AndAlso _form.Visible
            End Get
        End Property

        Public Sub ShowWaitForm()
            CloseWaitForm()
            _form = DirectCast(Activator.CreateInstance(_splashFormType, True), XtraWaitForm.WaitForm)
            _form.ShowInTaskbar = False
            Dim owner As Form = _parent?.FindForm()
            If owner Is Nothing Then
                _form.StartPosition = FormStartPosition.CenterScreen
            Else
                _form.StartPosition = FormStartPosition.Manual
                _form.Location = New Point(owner.Left + (owner.Width - _form.Width) \ 2, owner.Top + (owner.Height - _form.Height) \ 2)
            End If
            _form.Show(owner)
            Repaint(_form)
        End Sub

        Public Sub SendCommand(cmd As [Enum], arg As Object)
            If _form Is Nothing Then Return
            _form.ProcessCommand(cmd, arg)
            Repaint(_form)
        End Sub

        Public Sub CloseWaitForm()
            If _form Is Nothing Then Return
            _form.Close()
            _form.Dispose()
            _form = Nothing
        End Sub

        Private Shared Sub Repaint(control As Control)
            control.Refresh()
            For Each child As Control In control.Controls
                Repaint(child)
            Next
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then CloseWaitForm()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
