Imports System.ComponentModel

Partial Public Class frmSettings
 Inherits System.Windows.Forms.Form

' Form overrides dispose to clean up the component list.
 Protected Overrides Sub Dispose(ByVal disposing As Boolean)
 If disposing Then
  If Not (components Is Nothing) Then
   components.Dispose()
  End If
 End If
 MyBase.Dispose(disposing)
 End Sub

 Private components As System.ComponentModel.IContainer
 Private lblFolderFow As System.Windows.Forms.Label
 Private lblFolderMission As System.Windows.Forms.Label
 Public txtFolderMission As System.Windows.Forms.TextBox
 Private folderBrowser As System.Windows.Forms.FolderBrowserDialog
 Public txtFolderSave As System.Windows.Forms.TextBox
 Private lblFolderSave As System.Windows.Forms.Label
 Public txtFolderFow As System.Windows.Forms.TextBox
 Private btnFolderFow As System.Windows.Forms.Button
 Private btnFolderMission As System.Windows.Forms.Button
 Private btnFolderSave As System.Windows.Forms.Button
 Public chkFogofWar As System.Windows.Forms.CheckBox

''' <summary>
''' Required method for Designer support - do not modify
''' the contents of this method with the code editor.
''' </summary>
 Private Sub InitializeComponent()
  Me.chkFogofWar = New System.Windows.Forms.CheckBox
  Me.btnFolderSave = New System.Windows.Forms.Button
  Me.btnFolderMission = New System.Windows.Forms.Button
  Me.btnFolderFow = New System.Windows.Forms.Button
  Me.txtFolderFow = New System.Windows.Forms.TextBox
  Me.lblFolderSave = New System.Windows.Forms.Label
  Me.txtFolderSave = New System.Windows.Forms.TextBox
  Me.folderBrowser = New System.Windows.Forms.FolderBrowserDialog
  Me.txtFolderMission = New System.Windows.Forms.TextBox
  Me.lblFolderMission = New System.Windows.Forms.Label
  Me.lblFolderFow = New System.Windows.Forms.Label
  Me.SuspendLayout()
  '
  'chkFogofWar
  '
  Me.chkFogofWar.AutoSize = True
  Me.chkFogofWar.Checked = True
  Me.chkFogofWar.CheckState = System.Windows.Forms.CheckState.Checked
  Me.chkFogofWar.Location = New System.Drawing.Point(121, 88)
  Me.chkFogofWar.Name = "chkFogofWar"
  Me.chkFogofWar.Size = New System.Drawing.Size(87, 17)
  Me.chkFogofWar.TabIndex = 22
  Me.chkFogofWar.Text = "Real Visibility"
  Me.chkFogofWar.UseVisualStyleBackColor = True
  '
  'btnFolderSave
  '
  Me.btnFolderSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
  Me.btnFolderSave.Location = New System.Drawing.Point(604, 61)
  Me.btnFolderSave.Name = "btnFolderSave"
  Me.btnFolderSave.Size = New System.Drawing.Size(27, 20)
  Me.btnFolderSave.TabIndex = 20
  Me.btnFolderSave.Text = "..."
  Me.btnFolderSave.UseVisualStyleBackColor = True
  AddHandler Me.btnFolderSave.Click, AddressOf Me.BtnFolderSaveClick
  '
  'btnFolderMission
  '
  Me.btnFolderMission.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
  Me.btnFolderMission.Location = New System.Drawing.Point(604, 35)
  Me.btnFolderMission.Name = "btnFolderMission"
  Me.btnFolderMission.Size = New System.Drawing.Size(27, 20)
  Me.btnFolderMission.TabIndex = 17
  Me.btnFolderMission.Text = "..."
  Me.btnFolderMission.UseVisualStyleBackColor = True
  AddHandler Me.btnFolderMission.Click, AddressOf Me.BtnFolderMissionClick
  '
  'btnFolderFow
  '
  Me.btnFolderFow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
  Me.btnFolderFow.Location = New System.Drawing.Point(604, 9)
  Me.btnFolderFow.Name = "btnFolderFow"
  Me.btnFolderFow.Size = New System.Drawing.Size(27, 20)
  Me.btnFolderFow.TabIndex = 14
  Me.btnFolderFow.Text = "..."
  Me.btnFolderFow.UseVisualStyleBackColor = True
  AddHandler Me.btnFolderFow.Click, AddressOf Me.BtnFolderFowClick
  '
  'txtFolderFow
  '
  Me.txtFolderFow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
              Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
  Me.txtFolderFow.Location = New System.Drawing.Point(121, 9)
  Me.txtFolderFow.Name = "txtFolderFow"
  Me.txtFolderFow.Size = New System.Drawing.Size(477, 21)
  Me.txtFolderFow.TabIndex = 13
  '
  'lblFolderSave
  '
  Me.lblFolderSave.AutoSize = True
  Me.lblFolderSave.Location = New System.Drawing.Point(12, 65)
  Me.lblFolderSave.Name = "lblFolderSave"
  Me.lblFolderSave.Size = New System.Drawing.Size(56, 13)
  Me.lblFolderSave.TabIndex = 18
  Me.lblFolderSave.Text = "Save Path"
  '
  'txtFolderSave
  '
  Me.txtFolderSave.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
              Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
  Me.txtFolderSave.Location = New System.Drawing.Point(121, 61)
  Me.txtFolderSave.Name = "txtFolderSave"
  Me.txtFolderSave.Size = New System.Drawing.Size(477, 21)
  Me.txtFolderSave.TabIndex = 19
  '
  'txtFolderMission
  '
  Me.txtFolderMission.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
              Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
  Me.txtFolderMission.Location = New System.Drawing.Point(121, 35)
  Me.txtFolderMission.Name = "txtFolderMission"
  Me.txtFolderMission.Size = New System.Drawing.Size(477, 21)
  Me.txtFolderMission.TabIndex = 16
  '
  'lblFolderMission
  '
  Me.lblFolderMission.AutoSize = True
  Me.lblFolderMission.Location = New System.Drawing.Point(12, 39)
  Me.lblFolderMission.Name = "lblFolderMission"
  Me.lblFolderMission.Size = New System.Drawing.Size(66, 13)
  Me.lblFolderMission.TabIndex = 15
  Me.lblFolderMission.Text = "Mission Path"
  '
  'lblFolderFow
  '
  Me.lblFolderFow.AutoSize = True
  Me.lblFolderFow.Location = New System.Drawing.Point(12, 13)
  Me.lblFolderFow.Name = "lblFolderFow"
  Me.lblFolderFow.Size = New System.Drawing.Size(59, 13)
  Me.lblFolderFow.TabIndex = 12
  Me.lblFolderFow.Text = "Game Path"
  '
  'frmSettings
  '
  Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
  Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
  Me.ClientSize = New System.Drawing.Size(643, 123)
  Me.Controls.Add(Me.chkFogofWar)
  Me.Controls.Add(Me.btnFolderSave)
  Me.Controls.Add(Me.btnFolderMission)
  Me.Controls.Add(Me.btnFolderFow)
  Me.Controls.Add(Me.txtFolderFow)
  Me.Controls.Add(Me.lblFolderSave)
  Me.Controls.Add(Me.txtFolderSave)
  Me.Controls.Add(Me.txtFolderMission)
  Me.Controls.Add(Me.lblFolderMission)
  Me.Controls.Add(Me.lblFolderFow)
  Me.Name = "frmSettings"
  Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
  Me.Text = "Settings"
  Me.ResumeLayout(False)
  Me.PerformLayout()

 End Sub

End Class
