''' <summary>
''' Entry point: starts the application on a single-threaded apartment thread.
''' </summary>
Module Program
    <STAThread>
    Sub Main()
        StartApplication()
    End Sub
End Module
