' Stand-in for the CAD host's palette window (Bricscad.Windows.PaletteSet): a plain Windows Forms
' window holding the added controls. Docking is only recorded; it raises StateChanged as showing
' and hiding do.
Namespace Bricscad.Windows
  <Flags>
  Public Enum DockSides
    None = 0
    Left = &H1000
    Right = &H2000
    Top = &H4000
    Bottom = &H8000
  End Enum

  Public Enum PaletteSetTitleBarLocation
    Left = 0
    Right = 1
  End Enum

  Public Class PaletteSetStateEventArgs
    Inherits EventArgs
  End Class

  Public Class PaletteSet
    Implements IDisposable

    Private ReadOnly pWindow As New Form()
    Private pDock As DockSides = DockSides.None

    Public Event StateChanged As EventHandler(Of PaletteSetStateEventArgs)

    ''' <summary>
    ''' The toolId is ignored in this stub. The host's palette set uses that id to keep its size and
    ''' docking from one session to the next.
    ''' </summary>
    Public Sub New(name As String, toolId As Guid)
      pWindow.Text = name
      pWindow.Size = New Size(300, 600)
    End Sub

    ''' <summary>
    ''' The name is ignored, and every control fills the one window. The host's palette set instead
    ''' shows each added control as its own named tab.
    ''' </summary>
    Public Sub Add(name As String, control As Control)
      control.Dock = DockStyle.Fill
      pWindow.Controls.Add(control)
    End Sub

    Public Sub Activate(index As Integer)
      pWindow.Controls(index).BringToFront()
    End Sub

    Public Property Visible As Boolean
      Get
        Return pWindow.Visible
      End Get
      Set(value As Boolean)
        If value <> pWindow.Visible Then
          pWindow.Visible = value
          RaiseEvent StateChanged(Me, New PaletteSetStateEventArgs())
        End If
      End Set
    End Property

    Public Property Dock As DockSides
      Get
        Return pDock
      End Get
      Set(value As DockSides)
        If value <> pDock Then
          pDock = value
          RaiseEvent StateChanged(Me, New PaletteSetStateEventArgs())
        End If
      End Set
    End Property

    Public Property DockEnabled As DockSides

    ''' <summary>The title bar lies on the side away from the drawing: Left when docked right.</summary>
    Public ReadOnly Property TitleBarLocation As PaletteSetTitleBarLocation
      Get
        Return If(pDock = DockSides.Left, PaletteSetTitleBarLocation.Right, PaletteSetTitleBarLocation.Left)
      End Get
    End Property

    Public Property MinimumSize As Size
      Get
        Return pWindow.MinimumSize
      End Get
      Set(value As Size)
        pWindow.MinimumSize = value
      End Set
    End Property

    Public Property Location As Point
      Get
        Return pWindow.Location
      End Get
      Set(value As Point)
        pWindow.Location = value
      End Set
    End Property

    Public Sub Close()
      Visible = False
    End Sub

    Public ReadOnly Property IsDisposed As Boolean
      Get
        Return pWindow.IsDisposed
      End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
      pWindow.Dispose()
    End Sub
  End Class
End Namespace
