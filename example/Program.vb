' The example program: the host's part only. It reads a frame file (the first argument, else the
' sample copied next to the program), creates the host frame's stand-in kernel and the add-in, and
' shows the frame's main window.

Public Module Program

    <STAThread>
    Public Sub Main(args As String())
        Dim file As String = If(args.Length > 0, args(0), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample", "frame.xml"))
        Dim kernel As New Frame.clsKernel(file)
        Dim addin As New PWCATALOGUE.clsAddin(kernel)
        Application.EnableVisualStyles()
        Application.Run(New Frame.frmMain(kernel, AddressOf addin.CreateUserInterface))
    End Sub

End Module
