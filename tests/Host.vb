<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Docks a CovertArtHandler in a shown form as the example host does, and closes every message box that
' the control opens, keeping its text in Messages, so that no test waits on one.
Public Class Host
    Implements IDisposable

    Public ReadOnly Form As New Form
    Public ReadOnly Handler As New CoverArtLib.CovertArtHandler
    Public ReadOnly Messages As New List(Of String)
    ReadOnly Closer As New Timer With {.Interval = 50}

    Public Sub New()
        Handler.Dock = DockStyle.Fill
        Form.ClientSize = Handler.Size
        Form.Controls.Add(Handler)
        AddHandler Form.Load, Sub() Handler.LoadConfig()
        Form.Show()
        AddHandler Closer.Tick, AddressOf CloseMessageBoxes
        Closer.Start()
    End Sub

    Sub CloseMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each Open As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If Open.GetType().Name = "MessageBoxForm" Then
                Messages.Add(Open.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Open))
                Open.Close()
            End If
        Next
    End Sub

    Public Function Find(Of T As Control)(ByVal Name As String) As T
        Return Handler.Controls.Find(Name, True)(0)
    End Function

    ' Raises Leave on a box, as moving the focus away from it does.
    Public Sub Leave(ByVal Box As Control)
        GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Box, {EventArgs.Empty})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Closer.Dispose()
        Form.Close()
    End Sub
End Class
