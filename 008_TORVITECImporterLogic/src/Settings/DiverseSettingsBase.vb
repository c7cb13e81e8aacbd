' Holds two settings shared by derived classes, FileHandler and TargetFolder. Each is stored
' through SetValue of SettingsEntityBase under its own name unless the optional
' nameOfInterfacePropertyName overrides it.
Namespace Settings
Public MustInherit Class DiverseSettingsBase
  Inherits SettingsEntityBase

  ''' <summary>
  ''' Starts at 0, and TargetFolder starts at String.Empty, until a value is set.
  ''' </summary>
  Private _fileHandler As Short
  Public Property FileHandler(Optional nameOfInterfacePropertyName As String = "") As Short
    Get
      Return _fileHandler
    End Get
    Set(value As Short)
      SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), "FileHandler", nameOfInterfacePropertyName), _fileHandler, value)
    End Set
  End Property

  ' Zielverzeichnis
  Private _targetFolder As String = String.Empty
  Public Property TargetFolder(Optional nameOfInterfacePropertyName As String = "") As String
    Get
      Return _targetFolder
    End Get
    Set(value As String)
      SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), "TargetFolder", nameOfInterfacePropertyName), _targetFolder, value)
    End Set
  End Property


  Protected Sub New()
    MyBase.New
  End Sub
End Class
End Namespace
