Public Class StartTests
  Inherits Session

  <Fact>
  Public Sub LicenceRefusedAtStartReleasesThePaletteAndTheLoadCommandRefusesToo()
    ObjectPropertiesLoad.ObjectPropertiesCommands.ObjectPropertiesLoad()
    Dim OpenPalette As Bricscad.Windows.PaletteSet = Palette
    Dim OpenPanel As UC_ObjectProperties = Panel
    Assert.True(OpenPalette.Visible)

    Dim ex As Exception = Assert.Throws(Of Exception)(Sub() Call New ObjectPropertiesLoad.ObjectPropertiesInitialize().Initialize())

    Assert.Equal("Error during activation of module TORTERIO_ObjectProperties", ex.Message)
    Assert.Contains("Error activating the license for TORTERIO_ObjectProperties.", Output.ToString())
    Assert.True(OpenPalette.IsDisposed)
    Assert.True(OpenPanel.IsDisposed)

    Dim Before As Integer = Output.ToString().Length
    ObjectPropertiesLoad.ObjectPropertiesCommands.ObjectPropertiesLoad()
    Assert.Contains("Fehler bei Registrierung der TORTERIO_ObjectProperties-Lizenz", Output.ToString().Substring(Before))
  End Sub
End Class
