' A stand-in for IWshRuntimeLibrary (Windows Script Host's COM shell): there is no COM here, so a
' shortcut is written as a small text file at the path asked, holding its target, arguments,
' working folder, icon and description, one "Name=value" line each.
Namespace Global.IWshRuntimeLibrary
    Public Interface IWshShortcut
        Property TargetPath As String
        Property Arguments As String
        Property WorkingDirectory As String
        Property IconLocation As String
        Property Description As String
        ReadOnly Property FullName As String
        Sub Save()
    End Interface

    Public Class WshShell
        Public Function CreateShortcut(pathLink As String) As Object
            Return New WshShortcut(pathLink)
        End Function
    End Class

    Friend Class WshShortcut
        Implements IWshShortcut
        Public Property TargetPath As String = "" Implements IWshShortcut.TargetPath
        Public Property Arguments As String = "" Implements IWshShortcut.Arguments
        Public Property WorkingDirectory As String = "" Implements IWshShortcut.WorkingDirectory
        Public Property IconLocation As String = "" Implements IWshShortcut.IconLocation
        Public Property Description As String = "" Implements IWshShortcut.Description
        Public ReadOnly Property FullName As String Implements IWshShortcut.FullName

        Public Sub New(pathLink As String)
            FullName = Path.GetFullPath(pathLink)
        End Sub

        Public Sub Save() Implements IWshShortcut.Save
            File.WriteAllLines(FullName, {"[Shortcut]", "TargetPath=" & TargetPath, "Arguments=" & Arguments,
                                          "WorkingDirectory=" & WorkingDirectory, "IconLocation=" & IconLocation,
                                          "Description=" & Description})
        End Sub
    End Class
End Namespace
