Imports App.Resources

Namespace AlviRio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.ProjectLink = New System.Windows.Forms.LinkLabel()
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.TrayIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ConfigLabel = New System.Windows.Forms.Label()
        Me.LogsLink = New System.Windows.Forms.LinkLabel()
        Me.WindowList = New AlviRio.frmMain.ListViewNF()
        Me.IdColumn = New System.Windows.Forms.ColumnHeader()
        Me.MainTitleColumn = New System.Windows.Forms.ColumnHeader()
        Me.CaptionColumn = New System.Windows.Forms.ColumnHeader()
        Me.TimeColumn = New System.Windows.Forms.ColumnHeader()
        Me.StatusColumn = New System.Windows.Forms.ColumnHeader()
        Me.CpuColumn = New System.Windows.Forms.ColumnHeader()
        Me.CloseColumn = New System.Windows.Forms.ColumnHeader()
        Me.TerminateColumn = New System.Windows.Forms.ColumnHeader()
        Me.ModuleNameColumn = New System.Windows.Forms.ColumnHeader()
        Me.LevelColumn = New System.Windows.Forms.ColumnHeader()
        Me.ModalColumn = New System.Windows.Forms.ColumnHeader()
        Me.CpuLessColumn = New System.Windows.Forms.ColumnHeader()
        Me.SuspendLayout()
        '
        'StatusLabel
        '
        Me.StatusLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.Location = New System.Drawing.Point(12, 131)
        Me.StatusLabel.Name = StringTable.GetString22()
        Me.StatusLabel.Size = New System.Drawing.Size(118, 13)
        Me.StatusLabel.TabIndex = 1
        Me.StatusLabel.Text = StringTable.GetString23()
        '
        'ProjectLink
        '
        Me.ProjectLink.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ProjectLink.AutoSize = True
        Me.ProjectLink.Location = New System.Drawing.Point(13, 148)
        Me.ProjectLink.Name = StringTable.GetString24()
        Me.ProjectLink.Size = New System.Drawing.Size(102, 13)
        Me.ProjectLink.TabIndex = 2
        Me.ProjectLink.TabStop = True
        Me.ProjectLink.Text = StringTable.GetString25()
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DescriptionLabel.Location = New System.Drawing.Point(13, 9)
        Me.DescriptionLabel.Name = StringTable.GetString26()
        Me.DescriptionLabel.Size = New System.Drawing.Size(313, 94)
        Me.DescriptionLabel.TabIndex = 3
        Me.DescriptionLabel.Text = StringTable.GetString27()
        '
        'TrayIcon
        '
        Me.TrayIcon.Icon = CType(resources.GetObject(StringTable.GetString28()), System.Drawing.Icon)
        Me.TrayIcon.Text = StringTable.GetString29()
        Me.TrayIcon.Visible = True
        '
        'ConfigLabel
        '
        Me.ConfigLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ConfigLabel.Location = New System.Drawing.Point(163, 129)
        Me.ConfigLabel.Name = StringTable.GetString30()
        Me.ConfigLabel.Size = New System.Drawing.Size(199, 30)
        Me.ConfigLabel.TabIndex = 5
        Me.ConfigLabel.Text = StringTable.GetString31()
        Me.ConfigLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LogsLink
        '
        Me.LogsLink.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LogsLink.AutoSize = True
        Me.LogsLink.Location = New System.Drawing.Point(332, 9)
        Me.LogsLink.Name = StringTable.GetString32()
        Me.LogsLink.Size = New System.Drawing.Size(30, 13)
        Me.LogsLink.TabIndex = 6
        Me.LogsLink.TabStop = True
        Me.LogsLink.Text = StringTable.GetString33()
        '
        'WindowList
        '
        Me.WindowList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WindowList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.IdColumn, Me.MainTitleColumn, Me.CaptionColumn, Me.TimeColumn, Me.StatusColumn, Me.CpuColumn, Me.CloseColumn, Me.TerminateColumn, Me.ModuleNameColumn, Me.LevelColumn, Me.ModalColumn, Me.CpuLessColumn})
        Me.WindowList.FullRowSelect = True
        Me.WindowList.GridLines = True
        Me.WindowList.HideSelection = False
        Me.WindowList.Location = New System.Drawing.Point(12, 45)
        Me.WindowList.Name = StringTable.GetString34()
        Me.WindowList.Size = New System.Drawing.Size(359, 81)
        Me.WindowList.TabIndex = 4
        Me.WindowList.UseCompatibleStateImageBehavior = False
        Me.WindowList.View = System.Windows.Forms.View.Details
        '
        'IdColumn
        '
        Me.IdColumn.Text = StringTable.GetString35()
        '
        'MainTitleColumn
        '
        Me.MainTitleColumn.Text = StringTable.GetString36()
        Me.MainTitleColumn.Width = 120
        '
        'CaptionColumn
        '
        Me.CaptionColumn.Text = StringTable.GetString37()
        Me.CaptionColumn.Width = 120
        '
        'TimeColumn
        '
        Me.TimeColumn.Text = StringTable.GetString38()
        Me.TimeColumn.Width = 120
        '
        'StatusColumn
        '
        Me.StatusColumn.Text = StringTable.GetString39()
        Me.StatusColumn.Width = 100
        '
        'CpuColumn
        '
        Me.CpuColumn.Text = StringTable.GetString40()
        Me.CpuColumn.Width = 100
        '
        'CloseColumn
        '
        Me.CloseColumn.Text = StringTable.GetString41()
        Me.CloseColumn.Width = 100
        '
        'TerminateColumn
        '
        Me.TerminateColumn.Text = StringTable.GetString42()
        Me.TerminateColumn.Width = 100
        '
        'ModuleNameColumn
        '
        Me.ModuleNameColumn.Text = StringTable.GetString43()
        Me.ModuleNameColumn.Width = 150
        '
        'LevelColumn
        '
        Me.LevelColumn.Text = StringTable.GetString44()
        '
        'ModalColumn
        '
        Me.ModalColumn.Text = StringTable.GetString45()
        '
        'CpuLessColumn
        '
        Me.CpuLessColumn.Text = StringTable.GetString46()
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(374, 172)
        Me.Controls.Add(Me.LogsLink)
        Me.Controls.Add(Me.ConfigLabel)
        Me.Controls.Add(Me.WindowList)
        Me.Controls.Add(Me.DescriptionLabel)
        Me.Controls.Add(Me.ProjectLink)
        Me.Controls.Add(Me.StatusLabel)
        Me.Icon = CType(resources.GetObject(StringTable.GetString47()), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(280, 150)
        Me.Name = StringTable.GetString48()
        Me.Opacity = 0.95R
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = StringTable.GetString49()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StatusLabel As Label
    Friend WithEvents ProjectLink As System.Windows.Forms.LinkLabel
    Friend WithEvents DescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents WindowList As ListViewNF
    Friend WithEvents IdColumn As ColumnHeader
    Friend WithEvents CaptionColumn As ColumnHeader
    Friend WithEvents TimeColumn As ColumnHeader
    Friend WithEvents StatusColumn As ColumnHeader
    Friend WithEvents CpuColumn As ColumnHeader
    Friend WithEvents CloseColumn As ColumnHeader
    Friend WithEvents TerminateColumn As ColumnHeader
    Friend WithEvents TrayIcon As NotifyIcon
    Friend WithEvents ModuleNameColumn As ColumnHeader
    Friend WithEvents MainTitleColumn As ColumnHeader
    Friend WithEvents LevelColumn As ColumnHeader
    Friend WithEvents ModalColumn As ColumnHeader
    Friend WithEvents CpuLessColumn As ColumnHeader
    Friend WithEvents ConfigLabel As Label
    Friend WithEvents LogsLink As LinkLabel
End Class
End Namespace
