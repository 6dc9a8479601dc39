' Records named application events as rows in the activity log table. The events are shared
' instances built through the private constructor, so callers pick one and call Log with an
' optional argument. Each row carries the current time and the application and poste IDs.
Imports Brivorio.Database
Imports Brivorio.Configuration

Namespace Logging
    Public Class Activity

        Shared ReadOnly Property Connexion As New Activity("CONNEXION")
        Shared ReadOnly Property GestInvModule As New Activity("GESTINVMOD")
        Shared ReadOnly Property UpdateServer As New Activity("UPDATE_SERV")
        Shared ReadOnly Property UpdateLauncher As New Activity("UPDATE_LAUNCH")
        Shared ReadOnly Property ServerStart As New Activity("SERVER_START")
        Shared ReadOnly Property ServerStop As New Activity("SERVER_STOP")

        Public ReadOnly Property Name As String

        Private Sub New(name As String)
            Me.Name = name
        End Sub

        ''' <summary>
        ''' Any failure while opening the session or inserting the row is caught and logged as a
        ''' warning, so a failed record never reaches the caller.
        ''' </summary>
        Public Sub Log(Optional arg As String = Nothing)
            Try
                Using session = Context.NewBrivorioDB(True)
                    Brivorio.Util.Util.Eval(New ActivityLog With {
                        .DateAndTime = Date.Now,
                        .FK_ApplicationID = Config.CurrentApplicationID,
                        .FK_PosteID = Config.PosteID.Value,
                        .Activity = Me.Name,
                        .Arg = arg
                    }).Insert(False)
                End Using
            Catch ex As Exception
                Brivorio.Logging.Log.Warning(ex)
            End Try
        End Sub

    End Class
End Namespace
