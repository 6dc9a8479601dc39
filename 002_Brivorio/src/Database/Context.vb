' Central access to the application's databases. A single shared CNFDataContext is
' reference-counted: each OpenCNFDB raises a counter and returns a disposer whose Dispose calls
' CloseCNFDB. The context is disposed only when the last matching close brings the counter back to
' zero. ConnectionString builds connection strings per database name. The BrivorioDB members
' forward to push scopes on BrivorioDataContext.
Imports System.Data.SqlClient
Imports Brivorio.Configuration

Namespace Database
    Public Module Context
        Public Const CNFDatabaseName As String = "CNF"
        Public Const BrivorioAdminDatabaseName As String = "AppAdmin"
        Public Const BrivorioBIDatabaseName As String = "dramefenBI"
        Public Const BrivorioDatabaseName As String = "dramefen"

        Private _CNFDB As CNFDataContext = Nothing
        '
        ' Je suis convaincu que nous n'avons besoin que d'une seule instance
        ' de CNFDataContext dans nos code. Ainsi je ne prévois pas de pile d'instance.
        '
        Dim CNFDBopenCounter As Integer = 0
        ''' <summary>
        ''' This flag is sticky. Once any nested opener asks for a submit, changes are submitted at
        ''' the final close, even if the other openers did not ask.
        ''' </summary>
        Dim CNFDBsubmitChangesOnClose As Boolean = False

        Public Property CNFDB As CNFDataContext
            Get
                Return _CNFDB
            End Get
            Private Set(value As CNFDataContext)
                _CNFDB = value
            End Set
        End Property

        Private Class CNFDBDisposer
            Implements IDisposable

            Public Sub Dispose() Implements IDisposable.Dispose
                CloseCNFDB()
            End Sub
        End Class

        ''' <summary>
        ''' Nested calls share one instance. For example, OpenCNFDB(), then OpenCNFDB(True), then
        ''' two closes take the counter 1, 2, 1, 0, and SubmitChanges runs only on the last close.
        ''' </summary>
        Public Function OpenCNFDB(Optional submitChangesOnClose As Boolean = False) As IDisposable

            If CNFDB Is Nothing Then
                CNFDB = New CNFDataContext()
            End If

            CNFDBopenCounter += 1

            If submitChangesOnClose Then
                CNFDBsubmitChangesOnClose = True
            End If

            Return New CNFDBDisposer
        End Function

        Public Sub CloseCNFDB()

            ' More closes than opens are rejected here, rather than letting the counter go
            ' negative.
            If CNFDBopenCounter = 0 Then
                Throw New Exception("Inconsistent call to CloseCNFDB. Every Call to CloseCNFaDB must be matched with a previous call to OpenCNFDB.")
            End If

            CNFDBopenCounter -= 1

            If CNFDBopenCounter = 0 Then
                ' The property is cleared before submitting, so a later OpenCNFDB creates a fresh
                ' context. The flag is reset before SubmitChanges, so an exception there does not
                ' carry it into the next session, and Using still disposes the context.
                Using dx As CNFDataContext = CNFDB
                    CNFDB = Nothing
                    If CNFDBsubmitChangesOnClose Then
                        CNFDBsubmitChangesOnClose = False
                        dx.SubmitChanges()
                    End If
                End Using
            End If
        End Sub


        Public ReadOnly Property ConnectionString(databaseName As String) As String
            Get
                Dim dummy As SqlConnectionStringBuilder

                Select Case databaseName
                    ' The CNF database is reached on the activation server host at port 1202 with
                    ' a fixed user. All other names are built from the configured connection
                    ' string.
                    Case CNFDatabaseName
                        dummy = New SqlConnectionStringBuilder With {
                            .DataSource = $"{Config.ServeurActivationHost.Value},1202",
                            .UserID = "guest",
                            .InitialCatalog = CNFDatabaseName
                            }
                    Case Else
                        dummy = New SqlConnectionStringBuilder(Config.ConnectionString.With(databaseName))
                End Select


                If Not String.IsNullOrEmpty(Config.CurrentApplicationID) Then
                    ' First throws InvalidOperationException if no application matches the current
                    ' ID.
                    dummy.ApplicationName = Application.Values.First(Function(app) app.ID = Config.CurrentApplicationID).Nom
                End If

                Return dummy.ToString()
            End Get
        End Property


        Public ReadOnly Property BrivorioDB As BrivorioDataContext
            Get
                Return BrivorioDataContext.I
            End Get
        End Property


        Public Function OpenBrivorioDB(Optional submitChangesOnClose As Boolean = False) As IDisposable
            Return BrivorioDataContext.Push(submitChangesOnClose)
        End Function

        Public Function NewBrivorioDB(Optional submitChangesOnClose As Boolean = False) As IDisposable
            Return BrivorioDataContext.PushNew(submitChangesOnClose)
        End Function

        ''' <summary>
        ''' Runs func inside an open scope without submitting, and returns its result after the
        ''' scope is disposed.
        ''' </summary>
        Public Function OpenBrivorioDB(Of T)(ByVal func As Func(Of T)) As T

            Using OpenBrivorioDB(False)
                Return func.Invoke()
            End Using
        End Function

        Public Sub OpenBrivorioDB(ByVal action As Action)
            OpenBrivorioDB(False, action)
        End Sub

        Public Sub OpenBrivorioDB(ByVal submitChangesOnClose As Boolean, ByVal action As Action)
            Using OpenBrivorioDB(submitChangesOnClose)
                action.Invoke()
            End Using
        End Sub

    End Module
End Namespace
