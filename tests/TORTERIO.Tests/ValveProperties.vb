Imports System.ComponentModel

''' <summary>
''' A second installed module type, found in the tests' own folder: valves, with two label blocks
''' and more user-defined functions than the panel has buttons.
''' </summary>
Public Class ValveProperties
  Inherits ObjectPropertiesBase

  <Browsable(True)>
  Public Property Tag As String = ""

  <Browsable(True)>
  Public Property Pressure As Integer

  Protected Overrides ReadOnly Property OPModuleDisplayName As String
    Get
      Return "Valves"
    End Get
  End Property

  Protected Overrides ReadOnly Property OPModuleLabelBlockNames As List(Of String)
    Get
      Return New List(Of String) From {"VALVE_A", "VALVE_B"}
    End Get
  End Property

  Protected Overrides Function OPModuleUserDefFunctions() As List(Of OPModules.OPFlexModuleItem)
    Return Enumerable.Range(1, 13).Select(Function(i) New OPModules.OPFlexModuleItem("F" & i, "Function " & i, New Drawing.Bitmap(24, 24), Function(m) False)).ToList()
  End Function
End Class
