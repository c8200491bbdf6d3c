''' <summary>
''' Progress window shown non-modally during installation; the installer reveals each done label as
''' its step finishes.
''' </summary>
Public Class InstallStatusDialog

    Public Sub New()

        InitializeComponent()
        DialogResult = DialogResult.Cancel
    End Sub

End Class
