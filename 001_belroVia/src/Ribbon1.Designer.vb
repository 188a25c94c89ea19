Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools.Ribbon

Partial Class Ribbon1
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Windows フォーム コンポーネント デザイナーのサポートに必要です。
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'この呼び出しは、Windows フォーム コンポーネント デザイナーで必要です。
        InitializeComponent()

    End Sub

    'コンポーネントでは Dispose をオーバーライドして、コンポーネント一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Ribbon1))
        Me.telnoNorViewerTab1 = Me.Factory.CreateRibbonTab
        Me.Group_Edit = Me.Factory.CreateRibbonGroup
        Me.Button_HeaddingList = Me.Factory.CreateRibbonToggleButton
        Me.Group_Action = Me.Factory.CreateRibbonGroup
        Me.ButtonItem_PDFSave = Me.Factory.CreateRibbonButton
        Me.Button_Preview = Me.Factory.CreateRibbonButton
        Me.Group_Setting = Me.Factory.CreateRibbonGroup
        Me.Button_Setting = Me.Factory.CreateRibbonToggleButton
        Me.Button_Licence = Me.Factory.CreateRibbonToggleButton
        Me.Group_Help = Me.Factory.CreateRibbonGroup
        Me.Button_Help = Me.Factory.CreateRibbonButton
        Me.telnoNorViewerTab1.SuspendLayout()
        Me.Group_Edit.SuspendLayout()
        Me.Group_Action.SuspendLayout()
        Me.Group_Setting.SuspendLayout()
        Me.Group_Help.SuspendLayout()
        '
        'telnoNorViewerTab1
        '
        Me.telnoNorViewerTab1.Groups.Add(Me.Group_Edit)
        Me.telnoNorViewerTab1.Groups.Add(Me.Group_Action)
        Me.telnoNorViewerTab1.Groups.Add(Me.Group_Setting)
        Me.telnoNorViewerTab1.Groups.Add(Me.Group_Help)
        resources.ApplyResources(Me.telnoNorViewerTab1, "telnoNorViewerTab1")
        Me.telnoNorViewerTab1.Name = "telnoNorViewerTab1"
        '
        'Group_Edit
        '
        Me.Group_Edit.Items.Add(Me.Button_HeaddingList)
        resources.ApplyResources(Me.Group_Edit, "Group_Edit")
        Me.Group_Edit.Name = "Group_Edit"
        '
        'Button_HeaddingList
        '
        Me.Button_HeaddingList.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        resources.ApplyResources(Me.Button_HeaddingList, "Button_HeaddingList")
        Me.Button_HeaddingList.Name = "Button_HeaddingList"
        Me.Button_HeaddingList.ShowImage = True
        '
        'Group_Action
        '
        Me.Group_Action.Items.Add(Me.ButtonItem_PDFSave)
        Me.Group_Action.Items.Add(Me.Button_Preview)
        resources.ApplyResources(Me.Group_Action, "Group_Action")
        Me.Group_Action.Name = "Group_Action"
        '
        'ButtonItem_PDFSave
        '
        Me.ButtonItem_PDFSave.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        resources.ApplyResources(Me.ButtonItem_PDFSave, "ButtonItem_PDFSave")
        Me.ButtonItem_PDFSave.Name = "ButtonItem_PDFSave"
        Me.ButtonItem_PDFSave.ShowImage = True
        '
        'Button_Preview
        '
        Me.Button_Preview.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        resources.ApplyResources(Me.Button_Preview, "Button_Preview")
        Me.Button_Preview.Name = "Button_Preview"
        Me.Button_Preview.ShowImage = True
        '
        'Group_Setting
        '
        Me.Group_Setting.Items.Add(Me.Button_Setting)
        Me.Group_Setting.Items.Add(Me.Button_Licence)
        resources.ApplyResources(Me.Group_Setting, "Group_Setting")
        Me.Group_Setting.Name = "Group_Setting"
        '
        'Button_Setting
        '
        resources.ApplyResources(Me.Button_Setting, "Button_Setting")
        Me.Button_Setting.Name = "Button_Setting"
        Me.Button_Setting.ShowImage = True
        '
        'Button_Licence
        '
        resources.ApplyResources(Me.Button_Licence, "Button_Licence")
        Me.Button_Licence.Name = "Button_Licence"
        Me.Button_Licence.ShowImage = True
        '
        'Group_Help
        '
        Me.Group_Help.Items.Add(Me.Button_Help)
        resources.ApplyResources(Me.Group_Help, "Group_Help")
        Me.Group_Help.Name = "Group_Help"
        '
        'Button_Help
        '
        resources.ApplyResources(Me.Button_Help, "Button_Help")
        Me.Button_Help.Name = "Button_Help"
        Me.Button_Help.ShowImage = True
        '
        'Ribbon1
        '
        Me.Name = "Ribbon1"
        Me.RibbonType = "Microsoft.Word.Document"
        Me.Tabs.Add(Me.telnoNorViewerTab1)
        resources.ApplyResources(Me, "$this")
        Me.telnoNorViewerTab1.ResumeLayout(False)
        Me.telnoNorViewerTab1.PerformLayout()
        Me.Group_Edit.ResumeLayout(False)
        Me.Group_Edit.PerformLayout()
        Me.Group_Action.ResumeLayout(False)
        Me.Group_Action.PerformLayout()
        Me.Group_Setting.ResumeLayout(False)
        Me.Group_Setting.PerformLayout()
        Me.Group_Help.ResumeLayout(False)
        Me.Group_Help.PerformLayout()

    End Sub

    Friend WithEvents telnoNorViewerTab1 As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents Group_Edit As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button_HeaddingList As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents Group_Action As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents ButtonItem_PDFSave As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button_Preview As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group_Setting As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button_Setting As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents Button_Licence As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents Group_Help As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button_Help As Microsoft.Office.Tools.Ribbon.RibbonButton
End Class

<System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
<System.Diagnostics.DebuggerNonUserCode()> _
Friend NotInheritable Class ThisRibbonCollection
    Inherits Microsoft.Office.Tools.Ribbon.RibbonCollectionBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Friend ReadOnly Property Ribbon1() As Ribbon1
        Get
            Return Me.GetRibbon(Of Ribbon1)()
        End Get
    End Property

    Friend Sub New(ByVal factory As Microsoft.Office.Tools.Ribbon.RibbonFactory)
        MyBase.New(factory)
    End Sub
End Class
