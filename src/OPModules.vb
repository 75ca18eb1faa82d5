Imports TORTERIO.TORTERIOTools

''' <summary>
''' The installed module types: every public, non-abstract subclass of ObjectPropertiesBase in the
''' assemblies under My.Settings.TORTERIOAcadAppsPath.
''' </summary>
Public Class OPModules
  ''' <summary>Kept by the type list's handler; fillComboBox chooses it again.</summary>
  Public Shared OPTypeLastSelectedIndex As Integer = 0

  Private Shared ReadOnly pModules As New List(Of OPModuleItem)

  ''' <summary>
  ''' Loads the modules of every assembly (*.dll) in the folder and below it; a module already
  ''' loaded is not added again. Files that are no .NET assembly are skipped; other problems become
  ''' messages of MsgType. True when at least one module is loaded.
  ''' </summary>
  Public Shared Function Initialize(MsgType As TORTERIOMessaging.MsgTypes) As Boolean
    Dim AppsPath As String = My.Settings.TORTERIOAcadAppsPath
    If String.IsNullOrEmpty(AppsPath) OrElse Not IO.Directory.Exists(AppsPath) Then
      TORTERIOMessaging.MessageAdd("Folder of the installed modules not found: '" & AppsPath & "'", "TORTERIO.OPModules.Initialize", Nothing, MsgType)
    Else
      For Each AssemblyFile As String In IO.Directory.GetFiles(AppsPath, "*.dll", IO.SearchOption.AllDirectories)
        Try
          For Each ModuleType As Type In Reflection.Assembly.LoadFrom(AssemblyFile).GetExportedTypes()
            If ModuleType.IsSubclassOf(GetType(ObjectPropertiesBase)) AndAlso Not ModuleType.IsAbstract _
              AndAlso Not pModules.Exists(Function(m) m.OPModuleType.AssemblyQualifiedName = ModuleType.AssemblyQualifiedName) Then
              pModules.Add(New OPModuleItem(ModuleType))
            End If
          Next
        Catch ex As BadImageFormatException
          ' Not a .NET assembly, so it holds no module.
        Catch ex As Exception
          TORTERIOMessaging.MessageAdd("Could not load modules of '" & AssemblyFile & "'", "TORTERIO.OPModules.Initialize", ex, MsgType)
        End Try
      Next
    End If
    Return pModules.Count > 0
  End Function

  ''' <summary>One DictionaryEntry(display name, OPModuleItem) a module, shown by its display name.</summary>
  Public Shared Sub fillComboBox(ByRef Combo As ComboBox)
    Dim LastSelectedIndex As Integer = OPTypeLastSelectedIndex
    Combo.Items.Clear()
    Combo.DisplayMember = "Key"
    For Each OPModule As OPModuleItem In pModules
      Combo.Items.Add(New DictionaryEntry(OPModule.OPModule_DisplayName, OPModule))
    Next
    If LastSelectedIndex >= 0 AndAlso LastSelectedIndex < Combo.Items.Count Then Combo.SelectedIndex = LastSelectedIndex
  End Sub

  ''' <summary>One installed module: what it offers, read from the module class, and its label settings.</summary>
  Public Class OPModuleItem
    ''' <summary>The application whose XData marks every object that holds any module's data.</summary>
    Public Const EEDAppNameGroup As String = "TORTERIO_OP"

    Private pLabelBlockName As String = "<automatic>"
    Private pLabelBlockLayer As String = ""

    Friend Sub New(ModuleType As Type)
      OPModuleType = ModuleType
      Dim Sample As ObjectPropertiesBase = getNewInstance()
      OPModule_DisplayName = Sample.OPModuleDisplayName
      OPModule_EEDAppName = Sample.EEDAppName
      OPModule_LabelBlockNames = Sample.OPModuleLabelBlockNames
      OPUserDefFunctions = New Dictionary(Of String, OPFlexModuleItem)
      For Each UserDefFunc As OPFlexModuleItem In Sample.OPModuleUserDefFunctions()
        UserDefFunc.OPModule = Me
        OPUserDefFunctions.Add(UserDefFunc.FuncName, UserDefFunc)
      Next
    End Sub

    Public ReadOnly Property OPModuleType As Type
    Public ReadOnly Property OPModule_DisplayName As String
    ''' <summary>The application under which the module's data is stored as XData.</summary>
    Public ReadOnly Property OPModule_EEDAppName As String
    Public ReadOnly Property OPModule_LabelBlockNames As List(Of String)
    Public ReadOnly Property OPUserDefFunctions As Dictionary(Of String, OPFlexModuleItem)

    ''' <summary>The label block's name; "&lt;automatic&gt;" takes the first of OPModule_LabelBlockNames the drawing defines.</summary>
    Public Property OPModule_LabelBlockName As String
      Get
        Return pLabelBlockName
      End Get
      Set(value As String)
        pLabelBlockName = If(value, "")
      End Set
    End Property

    ''' <summary>The label's layer; empty means the current layer.</summary>
    Public Property OPModule_LabelBlockLayer As String
      Get
        Return pLabelBlockLayer
      End Get
      Set(value As String)
        pLabelBlockLayer = If(value, "")
      End Set
    End Property

    Public Property OPModule_LabelBlockScaleFactor As Double = 1.0
    ''' <summary>The label's rotation in degrees.</summary>
    Public Property OPModule_LabelBlockRot90 As Double = 0.0

    Public Function getNewInstance() As ObjectPropertiesBase
      Dim OPObj As ObjectPropertiesBase = CType(Activator.CreateInstance(OPModuleType), ObjectPropertiesBase)
      OPObj.OPModule = Me
      Return OPObj
    End Function
  End Class

  ''' <summary>A user-defined function of a module, shown on one of the panel's function buttons.</summary>
  Public Class OPFlexModuleItem
    Private ReadOnly pFuncCall As Func(Of OPModuleItem, Boolean)
    Private pFuncCallNeedsUpdateDGV As Boolean = False

    ''' <summary>FuncCall runs the function on the module's data and says whether it changed data shown in the grid.</summary>
    Public Sub New(FuncName As String, FuncDescription As String, FuncImage As Image,
                   FuncCall As Func(Of OPModuleItem, Boolean), Optional FuncEnabled As Boolean = True)
      Me.FuncName = FuncName
      Me.FuncDescription = FuncDescription
      Me.FuncImage = FuncImage
      Me.FuncEnabled = FuncEnabled
      pFuncCall = FuncCall
    End Sub

    Public ReadOnly Property FuncName As String
    Public ReadOnly Property FuncDescription As String
    Public ReadOnly Property FuncImage As Image
    Public ReadOnly Property FuncEnabled As Boolean
    Friend Property OPModule As OPModuleItem

    ''' <summary>Whether the last call changed data shown in the grid.</summary>
    Public ReadOnly Property FuncCallNeedsUpdateDGV As Boolean
      Get
        Return pFuncCallNeedsUpdateDGV
      End Get
    End Property

    ''' <summary>Puts the function on the button and returns its description for the tooltip.</summary>
    Public Function assignToPicBox(PicBox As PictureBox) As String
      PicBox.Tag = Me
      PicBox.Image = FuncImage
      PicBox.Enabled = FuncEnabled
      Return FuncDescription
    End Function

    Public Sub CallFunc()
      Try
        pFuncCallNeedsUpdateDGV = pFuncCall(OPModule)
      Catch ex As Exception
        pFuncCallNeedsUpdateDGV = False
        TORTERIOMessaging.MessageAdd("User-defined function '" & FuncName & "' failed", "TORTERIO.OPModules.OPFlexModuleItem.CallFunc", ex, TORTERIOMessaging.MsgTypes.ErrorSimple, True)
      End Try
    End Sub
  End Class
End Class
