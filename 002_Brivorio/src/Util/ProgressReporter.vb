' Tracks a numeric Value against MaxValue and exposes their ratio as Progress, raising events when
' either changes. Both setters clamp the input so that 0 ≤ Value ≤ MaxValue, read the old ratio
' before storing, and raise events only when the stored value really changes.
' GetSubProgressReporter chains reporters: the scaled ProgressChanged deltas of a child are added
' to the parent's Value, so nested work reports into one overall figure.
Namespace Util
Public Class ProgressReporter
    Public Event ValueChanged(sender As ProgressReporter)
    Public Event MaxValueChanged(sender As ProgressReporter)
    Public Event ProgressChanged(sender As ProgressReporter, e As ProgressChangedEventArgs)
    Public Event MessageChanged(sender As ProgressReporter)

    Public ReadOnly Property Progress As Decimal
        Get
            Return Me.Value / Me.MaxValue
        End Get
    End Property

    Private _Value As Decimal = 0
    Public Property Value As Decimal
        Get
            Return Me._Value
        End Get
        Set(value As Decimal)
            ' Clamping keeps Value within 0..MaxValue. With MaxValue 10, setting 12 stores 10, and
            ' Increment(-5) from 3 stores 0.
            If value < 0 Then value = 0
            If value > Me.MaxValue Then value = Me.MaxValue

            Dim changed As Boolean = value <> Me.Value, previousProgress As Decimal
            ' The old ratio must be read before the field is overwritten, because it becomes
            ' ProgressChangedEventArgs.PreviousProgress.
            If changed Then previousProgress = Me.Progress

            Me._Value = value

            If changed Then
                RaiseEvent ValueChanged(Me)
                RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs(previousProgress, Me.Progress))
            End If
        End Set
    End Property

    Private _MaxValue As Decimal = 1
    Public Property MaxValue As Decimal
        Get
            Return Me._MaxValue
        End Get
        Set(value As Decimal)
            ' MaxValue cannot drop below the current Value, so the ratio never exceeds 1.
            If value < Me.Value Then value = Me.Value

            Dim changed As Boolean = value <> Me.MaxValue, previousProgress As Decimal
            If changed Then previousProgress = Me.Progress

            Me._MaxValue = value

            If changed Then
                RaiseEvent MaxValueChanged(Me)

                ' When Value is 0 the ratio is 0 both before and after the change, so no
                ' ProgressChanged is raised.
                If Me.Value <> 0 Then RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs(previousProgress, Me.Progress))
            End If
        End Set
    End Property

    Private _Message As String = Nothing
    Public Property Message As String
        Get
            Return Me._Message
        End Get
        Set(value As String)
            ' Object.Equals treats two Nothing values as equal and compares strings by content.
            Dim changed As Boolean = Not Object.Equals(value, Me.Message)

            Me._Message = value

            If changed Then RaiseEvent MessageChanged(Me)
        End Set
    End Property

    Public Sub Increment(Optional increment As Decimal = 1)
        Me.Value += increment
    End Sub

    Public Sub Complete()
        Me.Value = Me.MaxValue
    End Sub

    ''' <summary>
    ''' Each child delta maps onto valueRange parent units. With a parent MaxValue of 10 and a child
    ''' range of 4, moving the child from 0 to 2 changes its Progress from 0 to 0.5, so the parent
    ''' increments by 0.5*4 = 2.
    ''' </summary>
    Public Function GetSubProgressReporter(valueRange As Decimal) As ProgressReporter
        Dim progRep As New ProgressReporter With {.MaxValue = valueRange}
        AddHandler progRep.ProgressChanged, _
            Sub(sender, e)
                Me.Increment((e.Progress - e.PreviousProgress) * valueRange)
            End Sub
        Return progRep
    End Function
End Class

Public Class ProgressChangedEventArgs
    Inherits EventArgs

    Private _PreviousProgress As Decimal
    Public ReadOnly Property PreviousProgress As Decimal
        Get
            Return Me._PreviousProgress
        End Get
    End Property

    Private _Progress As Decimal
    Public ReadOnly Property Progress As Decimal
        Get
            Return Me._Progress
        End Get
    End Property

    Friend Sub New(previousProgress As Decimal, progress As Decimal)
        Me._PreviousProgress = previousProgress
        Me._Progress = progress
    End Sub
End Class
End Namespace
