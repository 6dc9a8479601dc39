' TaskScheduler asks Frequency for the next due time and then calls Run.
Namespace TaskScheduler
Public Interface ITask
    ReadOnly Property Frequency As TaskFrequency
    Sub Run()
End Interface
End Namespace
