' Example host: docks the control in a form, loads its settings when the form loads and saves them when it closes.
Module Program
    Sub Main()
        Dim Host As New Form
        Dim Handler As New CoverArtLib.CovertArtHandler
        Handler.Dock = DockStyle.Fill
        Host.ClientSize = Handler.Size
        Host.Controls.Add(Handler)
        AddHandler Host.Load, Sub() Handler.LoadConfig()
        AddHandler Host.FormClosing, Sub() Handler.SaveConfig()
        Application.Run(Host)
    End Sub
End Module
