' AutoCAD runs this when the extension loads. Initialize resets error names, sets up global DLL
' state, and sets the unit divide value. It then re-applies that value each time a document is
' activated. Terminate removes the same handler. Failures while hooking are swallowed so loading
' continues.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports cytalia.Admin.AutoCad

Namespace InitCad
Public Class AppInitialize
    Implements Autodesk.AutoCAD.Runtime.IExtensionApplication

    Public Sub Initialize() Implements Autodesk.AutoCAD.Runtime.IExtensionApplication.Initialize
        Dim oER As New Etc.ErrorNameReset
        oER.Run()

        [Global].DllInit()

        Common.AutoCad.Unit.SetLUnitPerDivideValue()

        Try
            AddHandler Application.DocumentManager.DocumentActivated, AddressOf DocumentActivate
        Catch ex As Exception

        End Try

        Try
            ' Stores the analysis form type in a shared global, where other code can read it
            ' later.
            Sol.SolGlobal.gFormAnalyzeType = GetType(Sol.frmAnalyze)
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Terminate() Implements Autodesk.AutoCAD.Runtime.IExtensionApplication.Terminate
        Try
            RemoveHandler Application.DocumentManager.DocumentActivated, AddressOf DocumentActivate
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DocumentActivationChanged(sender As Object, e As Autodesk.AutoCAD.ApplicationServices.DocumentActivationChangedEventArgs)
        Common.AutoCad.Unit.SetLUnitPerDivideValue()
    End Sub

    Private Sub DocumentActivate(sender As Object, e As Autodesk.AutoCAD.ApplicationServices.DocumentCollectionEventArgs)
        Common.AutoCad.Unit.SetLUnitPerDivideValue()
    End Sub

End Class
End Namespace
