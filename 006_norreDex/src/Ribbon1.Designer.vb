Partial Class Ribbon1
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Windows フォーム デザイナーのサポートに必要です。
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    'Ribbon がプロセスでコンポーネント一覧をクリーンアップするオーバーライドは、コンポーネント一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If (disposing AndAlso components IsNot Nothing) Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Ribbon1))
        Me.telnoNorViewerTab1 = Me.Factory.CreateRibbonTab
        Me.Group_Edit = Me.Factory.CreateRibbonGroup
        Me.Button_SlideList = Me.Factory.CreateRibbonToggleButton
        Me.Group_Action = Me.Factory.CreateRibbonGroup
        Me.ButtonItem_PDFSave = Me.Factory.CreateRibbonButton
        Me.Button_Preview = Me.Factory.CreateRibbonButton
        Me.Group_Link = Me.Factory.CreateRibbonGroup
        Me.Button_SyncSlideShow = Me.Factory.CreateRibbonToggleButton
        Me.Separator1 = Me.Factory.CreateRibbonSeparator
        Me.DropDown_Room = Me.Factory.CreateRibbonDropDown
        Me.EditBox_Group = Me.Factory.CreateRibbonEditBox
        Me.Group_Setting = Me.Factory.CreateRibbonGroup
        Me.Button_Setting = Me.Factory.CreateRibbonToggleButton
        Me.Button_Licence = Me.Factory.CreateRibbonToggleButton
        Me.Group_Help = Me.Factory.CreateRibbonGroup
        Me.Button_Help = Me.Factory.CreateRibbonButton
        Me.telnoNorViewerTab1.SuspendLayout()
        Me.Group_Edit.SuspendLayout()
        Me.Group_Action.SuspendLayout()
        Me.Group_Link.SuspendLayout()
        Me.Group_Setting.SuspendLayout()
        Me.Group_Help.SuspendLayout()
        '
        'telnoNorViewerTab1
        '
        Me.telnoNorViewerTab1.Groups.Add(Me.Group_Edit)
        Me.telnoNorViewerTab1.Groups.Add(Me.Group_Action)
        Me.telnoNorViewerTab1.Groups.Add(Me.Group_Link)
        Me.telnoNorViewerTab1.Groups.Add(Me.Group_Setting)
        Me.telnoNorViewerTab1.Groups.Add(Me.Group_Help)
        resources.ApplyResources(Me.telnoNorViewerTab1, "telnoNorViewerTab1")
        Me.telnoNorViewerTab1.Name = "telnoNorViewerTab1"
        '
        'Group_Edit
        '
        Me.Group_Edit.Items.Add(Me.Button_SlideList)
        resources.ApplyResources(Me.Group_Edit, "Group_Edit")
        Me.Group_Edit.Name = "Group_Edit"
        '
        'Button_SlideList
        '
        Me.Button_SlideList.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        resources.ApplyResources(Me.Button_SlideList, "Button_SlideList")
        Me.Button_SlideList.Name = "Button_SlideList"
        Me.Button_SlideList.ShowImage = True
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
        'Group_Link
        '
        Me.Group_Link.Items.Add(Me.Button_SyncSlideShow)
        Me.Group_Link.Items.Add(Me.Separator1)
        Me.Group_Link.Items.Add(Me.DropDown_Room)
        Me.Group_Link.Items.Add(Me.EditBox_Group)
        resources.ApplyResources(Me.Group_Link, "Group_Link")
        Me.Group_Link.Name = "Group_Link"
        '
        'Button_SyncSlideShow
        '
        Me.Button_SyncSlideShow.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        resources.ApplyResources(Me.Button_SyncSlideShow, "Button_SyncSlideShow")
        Me.Button_SyncSlideShow.Name = "Button_SyncSlideShow"
        Me.Button_SyncSlideShow.ShowImage = True
        '
        'Separator1
        '
        resources.ApplyResources(Me.Separator1, "Separator1")
        Me.Separator1.Name = "Separator1"
        '
        'DropDown_Room
        '
        resources.ApplyResources(Me.DropDown_Room, "DropDown_Room")
        Me.DropDown_Room.Name = "DropDown_Room"
        '
        'EditBox_Group
        '
        resources.ApplyResources(Me.EditBox_Group, "EditBox_Group")
        Me.EditBox_Group.Name = "EditBox_Group"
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
        Me.RibbonType = "Microsoft.PowerPoint.Presentation"
        Me.Tabs.Add(Me.telnoNorViewerTab1)
        resources.ApplyResources(Me, "$this")
        Me.telnoNorViewerTab1.ResumeLayout(False)
        Me.telnoNorViewerTab1.PerformLayout()
        Me.Group_Edit.ResumeLayout(False)
        Me.Group_Edit.PerformLayout()
        Me.Group_Action.ResumeLayout(False)
        Me.Group_Action.PerformLayout()
        Me.Group_Link.ResumeLayout(False)
        Me.Group_Link.PerformLayout()
        Me.Group_Setting.ResumeLayout(False)
        Me.Group_Setting.PerformLayout()
        Me.Group_Help.ResumeLayout(False)
        Me.Group_Help.PerformLayout()

    End Sub

    Friend WithEvents telnoNorViewerTab1 As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents Group_Edit As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Group_Action As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Group_Link As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Group_Setting As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Group_Help As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button_SlideList As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents Button_SyncSlideShow As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents ButtonItem_PDFSave As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button_Preview As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator1 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents DropDown_Room As Microsoft.Office.Tools.Ribbon.RibbonDropDown
    Friend WithEvents EditBox_Group As Microsoft.Office.Tools.Ribbon.RibbonEditBox
    Friend WithEvents Button_Setting As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents Button_Licence As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents Button_Help As Microsoft.Office.Tools.Ribbon.RibbonButton
End Class
