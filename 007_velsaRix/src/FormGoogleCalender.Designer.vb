<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormGoogleCalender
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormGoogleCalender))
        Me.Label_Title = New System.Windows.Forms.Label()
        Me.ListView_Events = New System.Windows.Forms.ListView()
        Me.ColumnHeader_Date = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader_Time = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader_Subject = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader_Location = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label_Title
        '
        resources.ApplyResources(Me.Label_Title, "Label_Title")
        Me.Label_Title.BackColor = System.Drawing.Color.White
        Me.Label_Title.ForeColor = System.Drawing.Color.Black
        Me.Label_Title.Name = "Label_Title"
        '
        'ListView_Events
        '
        resources.ApplyResources(Me.ListView_Events, "ListView_Events")
        Me.ListView_Events.BackColor = System.Drawing.Color.White
        Me.ListView_Events.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader_Date, Me.ColumnHeader_Time, Me.ColumnHeader_Subject, Me.ColumnHeader_Location})
        Me.ListView_Events.ForeColor = System.Drawing.Color.Black
        Me.ListView_Events.FullRowSelect = True
        Me.ListView_Events.HideSelection = False
        Me.ListView_Events.MultiSelect = False
        Me.ListView_Events.Name = "ListView_Events"
        Me.ListView_Events.UseCompatibleStateImageBehavior = False
        Me.ListView_Events.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader_Date
        '
        resources.ApplyResources(Me.ColumnHeader_Date, "ColumnHeader_Date")
        '
        'ColumnHeader_Time
        '
        resources.ApplyResources(Me.ColumnHeader_Time, "ColumnHeader_Time")
        '
        'ColumnHeader_Subject
        '
        resources.ApplyResources(Me.ColumnHeader_Subject, "ColumnHeader_Subject")
        '
        'ColumnHeader_Location
        '
        resources.ApplyResources(Me.ColumnHeader_Location, "ColumnHeader_Location")
        '
        'Button_OK
        '
        resources.ApplyResources(Me.Button_OK, "Button_OK")
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'Button_Cancel
        '
        resources.ApplyResources(Me.Button_Cancel, "Button_Cancel")
        Me.Button_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'FormGoogleCalender
        '
        Me.AcceptButton = Me.Button_OK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.Button_Cancel
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_OK)
        Me.Controls.Add(Me.ListView_Events)
        Me.Controls.Add(Me.Label_Title)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormGoogleCalender"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label_Title As System.Windows.Forms.Label
    Friend WithEvents ListView_Events As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader_Date As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader_Time As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader_Subject As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader_Location As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button_OK As System.Windows.Forms.Button
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
End Class
