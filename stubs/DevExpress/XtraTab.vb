' Stands in for the DevExpress WinForms controls (DevExpress.XtraTab): a tab control and its pages
' on System.Windows.Forms.TabControl.

Namespace DevExpress.XtraTab

    Public Class XtraTabControl
        Inherits TabControl
        Implements ISupportInitialize

        Private _selectedTabPage As XtraTabPage

        ''' <summary>A page chosen before it is added is selected once initialization ends.</summary>
        Public Property SelectedTabPage As XtraTabPage
            Get
                Return TryCast(SelectedTab, XtraTabPage)
            End Get
            Set(value As XtraTabPage)
                _selectedTabPage = value
                If TabPages.Contains(value) Then SelectedTab = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _selectedTabPage IsNot Nothing AndAlso TabPages.Contains(_selectedTabPage) Then SelectedTab = _selectedTabPage
        End Sub
    End Class

    Public Class XtraTabPage
        Inherits TabPage
    End Class

End Namespace
