' Handles the settings form's three folder-browse buttons. Each handler seeds the shared
' folderBrowser with its text box's current path, sets a prompt, shows the dialog and writes the
' selected path back.
Imports System.ComponentModel

Partial Public Class frmSettings

 Sub BtnFolderFowClick(ByVal sender As Object, ByVal e As EventArgs)
  folderBrowser.SelectedPath = txtFolderFow.Text
  folderBrowser.Description = "Seleziona la Cartella di FoW"

  ' The dialog result is ignored. On Cancel, SelectedPath still holds the seeded value, so the
  ' text box keeps its text.
  Call folderBrowser.ShowDialog(Me)
  txtFolderFow.Text = folderBrowser.SelectedPath
 End Sub

 Sub BtnFolderMissionClick(ByVal sender As Object, ByVal e As EventArgs)
  folderBrowser.SelectedPath = txtFolderMission.Text
  folderBrowser.Description = "Seleziona la Cartella della Missione"

  Call folderBrowser.ShowDialog(Me)
  txtFolderMission.Text = folderBrowser.SelectedPath
 End Sub
 Sub BtnFolderSaveClick(ByVal sender As Object, ByVal e As EventArgs)
  folderBrowser.SelectedPath = txtFolderSave.Text
  folderBrowser.Description = "Seleziona la Cartella della Campagna"

  Call folderBrowser.ShowDialog(Me)
  txtFolderSave.Text = folderBrowser.SelectedPath
 End Sub

 Public Sub New()
  ' The Me.InitializeComponent call is required for Windows Forms designer support.
  Me.InitializeComponent()
 End Sub

End Class
