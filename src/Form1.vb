' Adds one configuration to the active SolidWorks document for each filled row of dgvConfig when
' Button1 is clicked, then shows a completion message. swApp must be set before the click, since
' the handler reads the document through it.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swCommands

Public Class Form1
    Public swApp As SldWorks

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim swModel As ModelDoc2 = swApp.ActiveDoc

        For Each r As DataGridViewRow In dgvConfig.Rows
            ' The grid's blank new-entry row holds no name, so it adds no configuration.
            If Not r.IsNewRow Then
                swModel.AddConfiguration2(CStr(r.Cells(0).Value), "", "", True, False, False, True, 256)
            End If
        Next r

        MessageBox.Show(
            "All done... :)", "Operations Complete...", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
    End Sub
End Class
