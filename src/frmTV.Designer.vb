<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTV
    Inherits System.Windows.Forms.Form

    'Form přepisuje metodu Dispose, která odstraňuje seznam součástí.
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

    'Je vyžadován Návrhářem formulářů systému Windows
    Private components As System.ComponentModel.IContainer

    'Poznámka: Následující procedura je vyžadována Návrhářem formulářů
    'Lze ji upravovat pouze pomocí Návrháře formulářů.  Neupravujte ji v editoru kódu.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTV))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.mnuDatabase = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBackup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRestore = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChannels = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUpdate = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRegister = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.ofd1 = New System.Windows.Forms.OpenFileDialog
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.tree1 = New System.Windows.Forms.TreeView
        Me.cnmnuTV = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuHideTv = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuShowTv = New System.Windows.Forms.ToolStripMenuItem
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.tree2 = New System.Windows.Forms.TreeView
        Me.cnmnuRadio = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cnmnuHideRadio = New System.Windows.Forms.ToolStripMenuItem
        Me.cnmnuShowRadio = New System.Windows.Forms.ToolStripMenuItem
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.tree3 = New System.Windows.Forms.TreeView
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cnmnuAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.cnmnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.cnmnuDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.cnmnuTray = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuTrayHide = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTrayShow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTrayExit = New System.Windows.Forms.ToolStripMenuItem
        Me.wmp1 = New AxWMPLib.AxWindowsMediaPlayer
        Me.SaveFileDialog2 = New System.Windows.Forms.SaveFileDialog
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.cnmnuTV.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.cnmnuRadio.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.cnmnuTray.SuspendLayout()
        CType(Me.wmp1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Closed Folder green.ico")
        Me.ImageList1.Images.SetKeyName(1, "Open Folder green.ico")
        Me.ImageList1.Images.SetKeyName(2, "Media Player2.ico")
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDatabase, Me.mnuChannels, Me.ToolStripMenuItem1})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'mnuDatabase
        '
        Me.mnuDatabase.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBackup, Me.mnuRestore})
        Me.mnuDatabase.Name = "mnuDatabase"
        resources.ApplyResources(Me.mnuDatabase, "mnuDatabase")
        '
        'mnuBackup
        '
        Me.mnuBackup.Name = "mnuBackup"
        resources.ApplyResources(Me.mnuBackup, "mnuBackup")
        '
        'mnuRestore
        '
        Me.mnuRestore.Name = "mnuRestore"
        resources.ApplyResources(Me.mnuRestore, "mnuRestore")
        '
        'mnuChannels
        '
        Me.mnuChannels.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUpdate})
        Me.mnuChannels.Name = "mnuChannels"
        resources.ApplyResources(Me.mnuChannels, "mnuChannels")
        '
        'mnuUpdate
        '
        Me.mnuUpdate.Name = "mnuUpdate"
        resources.ApplyResources(Me.mnuUpdate, "mnuUpdate")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRegister, Me.mnuAbout})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'mnuRegister
        '
        Me.mnuRegister.Name = "mnuRegister"
        resources.ApplyResources(Me.mnuRegister, "mnuRegister")
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        resources.ApplyResources(Me.mnuAbout, "mnuAbout")
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.tree1)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'tree1
        '
        resources.ApplyResources(Me.tree1, "tree1")
        Me.tree1.ContextMenuStrip = Me.cnmnuTV
        Me.tree1.ImageList = Me.ImageList1
        Me.tree1.Name = "tree1"
        Me.tree1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {CType(resources.GetObject("tree1.Nodes"), System.Windows.Forms.TreeNode), CType(resources.GetObject("tree1.Nodes1"), System.Windows.Forms.TreeNode)})
        '
        'cnmnuTV
        '
        Me.cnmnuTV.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHideTv, Me.mnuShowTv})
        Me.cnmnuTV.Name = "cnmnuTV"
        resources.ApplyResources(Me.cnmnuTV, "cnmnuTV")
        '
        'mnuHideTv
        '
        Me.mnuHideTv.Name = "mnuHideTv"
        resources.ApplyResources(Me.mnuHideTv, "mnuHideTv")
        '
        'mnuShowTv
        '
        Me.mnuShowTv.Name = "mnuShowTv"
        resources.ApplyResources(Me.mnuShowTv, "mnuShowTv")
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.tree2)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'tree2
        '
        resources.ApplyResources(Me.tree2, "tree2")
        Me.tree2.ContextMenuStrip = Me.cnmnuRadio
        Me.tree2.ImageList = Me.ImageList1
        Me.tree2.Name = "tree2"
        '
        'cnmnuRadio
        '
        Me.cnmnuRadio.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cnmnuHideRadio, Me.cnmnuShowRadio})
        Me.cnmnuRadio.Name = "cnmnuRadio"
        resources.ApplyResources(Me.cnmnuRadio, "cnmnuRadio")
        '
        'cnmnuHideRadio
        '
        Me.cnmnuHideRadio.Name = "cnmnuHideRadio"
        resources.ApplyResources(Me.cnmnuHideRadio, "cnmnuHideRadio")
        '
        'cnmnuShowRadio
        '
        Me.cnmnuShowRadio.Name = "cnmnuShowRadio"
        resources.ApplyResources(Me.cnmnuShowRadio, "cnmnuShowRadio")
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.tree3)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'tree3
        '
        resources.ApplyResources(Me.tree3, "tree3")
        Me.tree3.ContextMenuStrip = Me.ContextMenuStrip1
        Me.tree3.ImageList = Me.ImageList1
        Me.tree3.Name = "tree3"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cnmnuAdd, Me.cnmnuEdit, Me.cnmnuDelete})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'cnmnuAdd
        '
        Me.cnmnuAdd.Name = "cnmnuAdd"
        resources.ApplyResources(Me.cnmnuAdd, "cnmnuAdd")
        '
        'cnmnuEdit
        '
        Me.cnmnuEdit.Name = "cnmnuEdit"
        resources.ApplyResources(Me.cnmnuEdit, "cnmnuEdit")
        '
        'cnmnuDelete
        '
        Me.cnmnuDelete.Name = "cnmnuDelete"
        resources.ApplyResources(Me.cnmnuDelete, "cnmnuDelete")
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "Closed Folder.ico")
        Me.ImageList2.Images.SetKeyName(1, "Open Folder.ico")
        Me.ImageList2.Images.SetKeyName(2, "Music.ico")
        '
        'ImageList3
        '
        Me.ImageList3.ImageStream = CType(resources.GetObject("ImageList3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList3.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList3.Images.SetKeyName(0, "CD2.ico")
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.cnmnuTray
        resources.ApplyResources(Me.NotifyIcon1, "NotifyIcon1")
        '
        'cnmnuTray
        '
        Me.cnmnuTray.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTrayHide, Me.mnuTrayShow, Me.mnuTrayExit})
        Me.cnmnuTray.Name = "cnmnuTray"
        resources.ApplyResources(Me.cnmnuTray, "cnmnuTray")
        '
        'mnuTrayHide
        '
        Me.mnuTrayHide.Name = "mnuTrayHide"
        resources.ApplyResources(Me.mnuTrayHide, "mnuTrayHide")
        '
        'mnuTrayShow
        '
        Me.mnuTrayShow.Name = "mnuTrayShow"
        resources.ApplyResources(Me.mnuTrayShow, "mnuTrayShow")
        '
        'mnuTrayExit
        '
        Me.mnuTrayExit.Name = "mnuTrayExit"
        resources.ApplyResources(Me.mnuTrayExit, "mnuTrayExit")
        '
        'wmp1
        '
        resources.ApplyResources(Me.wmp1, "wmp1")
        Me.wmp1.Name = "wmp1"
        Me.wmp1.OcxState = CType(resources.GetObject("wmp1.OcxState"), System.Windows.Forms.AxHost.State)
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Timer1
        '
        '
        'frmTV
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.wmp1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.PictureBox1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmTV"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.cnmnuTV.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.cnmnuRadio.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.cnmnuTray.ResumeLayout(False)
        CType(Me.wmp1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRegister As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDatabase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBackup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRestore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ofd1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents tree1 As System.Windows.Forms.TreeView
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents tree2 As System.Windows.Forms.TreeView
    Friend WithEvents tree3 As System.Windows.Forms.TreeView
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cnmnuAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cnmnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cnmnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList3 As System.Windows.Forms.ImageList
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents cnmnuTray As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuTrayHide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrayShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrayExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cnmnuTV As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuHideTv As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cnmnuRadio As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuShowTv As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cnmnuHideRadio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cnmnuShowRadio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChannels As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents wmp1 As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents SaveFileDialog2 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
