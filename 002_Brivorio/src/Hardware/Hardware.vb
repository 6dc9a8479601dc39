' Starts and stops the point-of-sale devices selected by HW bit flags, and keeps a mask of which
' ones are running. InitHardware and CloseHardware walk the fixed HardwareList, pass each selected
' entry to InitSingleHardware or CloseSingleHardware, and set or clear its bit only when that step
' succeeds. Device objects are built from configured extension types and exposed through read-only
' properties. Errors from single devices are collected so the remaining devices are still
' processed, then thrown together as one AggregateException.
Imports Brivorio.Configuration
Imports Brivorio.Extensions.Hardware
Imports Brivorio.Extensions
Imports Brivorio.Logging
Imports System.Text

Namespace Hardware
    Public Module Hardware
        ''' <summary>
        ''' Fixes the order in which devices are started and closed. A HW value that is not listed
        ''' here is never handled by InitHardware or CloseHardware.
        ''' </summary>
        Private ReadOnly HardwareList As New List(Of HW) From
            {
                HW.Scanner,
                HW.LineDisplay,
                HW.CashDrawer,
                HW.PosPrinter,
                HW.LabelPrinter,
                HW.ScannerScale,
                HW.ScannerOnly,
                HW.ScaleOnly,
                HW.FingerprintSensor,
                HW.BalanceEtiqueteuse,
                HW.TPV,
                HW.Camera
            }

        ''' <summary>
        ''' Set only after an InitHardware call with no errors. Any error-free CloseHardware clears
        ''' it, even one that closes only some devices, so it is not derived from LoadedHardware.
        ''' </summary>
        ReadOnly Property HardwareLoaded As Boolean = False
        ReadOnly Property Scanner As Scanner
        ReadOnly Property ScannerScale As ScannerScale
        ReadOnly Property LineDisplay As LineDisplay
        ReadOnly Property CashDrawer As CashDrawer
        ReadOnly Property PosPrinter As PosPrinter
        ReadOnly Property LabelPrinter As LabelPrinter
        ReadOnly Property FingerprintSensor As FingerprintSensor
        ReadOnly Property BalanceEtiqueteuse As BalanceEtiqueteuse
        ReadOnly Property TPV As TPV
        ReadOnly Property Camera As Camera

        ''' <summary>
        ''' Bit mask of the HW flags whose devices started successfully; IsHardwareLoaded reads it.
        ''' </summary>
        Private Property LoadedHardware As HW = 0

        Function IsHardwareLoaded(devices As HW) As Boolean
            ' True only when every bit in devices is set, so passing 0 returns True.
            Return (LoadedHardware And devices) = devices
        End Function

        Sub InitHardware(devices As HW)
            Dim exceptions As New List(Of Exception)
            Dim errors As New List(Of HW)
            For Each h In HardwareList
                Try
                    ' An entry starts only when all its bits lie within devices and it is not
                    ' already running, so repeated calls do not restart a device.
                    If (h And devices) = h AndAlso Not IsHardwareLoaded(h) Then
                        InitSingleHardware(h)
                        LoadedHardware = LoadedHardware Or h
                    End If
                Catch ex As Exception
                    ' The failure is recorded and the loop continues, so one broken device does
                    ' not stop the others from starting. Its bit stays clear.
                    exceptions.Add(New Exception("Error loading " & h.ToString, ex))
                    errors.Add(h)
                End Try
            Next

            If exceptions.Count = 0 Then
                _HardwareLoaded = True
            Else
                Dim sb As New StringBuilder
                sb.AppendLine("The following hardwares failed to load:")
                sb.AppendLine()
                sb.Append(String.Join(Environment.NewLine, errors))
                Throw New AggregateException(sb.ToString, exceptions)
            End If
        End Sub

        Sub CloseHardware()
            CloseHardware(LoadedHardware)
        End Sub

        Sub CloseHardware(devices As HW)
            Dim exceptions As New List(Of Exception)
            For Each h In HardwareList
                If (h And devices) = h Then
                    Try
                        If IsHardwareLoaded(h) Then
                            CloseSingleHardware(h)
                            ' The bit is cleared only after a successful close. A device whose
                            ' close throws is still reported as loaded and can be closed again
                            ' later.
                            LoadedHardware = LoadedHardware And Not h
                        End If
                    Catch ex As Exception
                        exceptions.Add(New Exception("Error closing " & h.ToString, ex))
                    End Try
                End If
            Next

            If exceptions.Count = 0 Then
                _HardwareLoaded = False
            Else
                Throw New AggregateException("One or multiple hardwares failed to close", exceptions)
            End If
        End Sub

        Private Sub InitSingleHardware(device As HW)
            Select Case device
                Case HW.Scanner
                    _Scanner = LoadExtensionType(Of Scanner)(Config.Hardware.ScannerExtensionType.Value)
                    Scanner.Init()
                Case HW.LineDisplay
                    _LineDisplay = LoadExtensionType(Of LineDisplay)(Config.Hardware.LineDisplayExtensionType.Value)
                    LineDisplay.Init()
                Case HW.CashDrawer
                    _CashDrawer = LoadExtensionType(Of CashDrawer)(Config.Hardware.CashDrawerExtensionType.Value)
                    CashDrawer.Init()
                Case HW.PosPrinter
                    _PosPrinter = LoadExtensionType(Of PosPrinter)(Config.Hardware.PosPrinterExtensionType.Value)
                    PosPrinter.Init()
                Case HW.LabelPrinter
                    _LabelPrinter = New LabelPrinter()
                ' All three scanner-scale variants share one ScannerScale instance and differ only
                ' in the mode passed to Init.
                Case HW.ScannerScale, HW.ScannerOnly, HW.ScaleOnly
                    _ScannerScale = LoadExtensionType(Of ScannerScale)(Config.Hardware.ScannerScaleExtensionType.Value)
                    Dim m As ScannerScale.Mode = 0
                    ' Mode flags come from whichever ScannerOnly or ScaleOnly bits the device
                    ' value carries. With neither bit, Init receives mode 0.
                    If (device And HW.ScannerOnly) Then m = m Or ScannerScale.Mode.ScannerOnly
                    If (device And HW.ScaleOnly) Then m = m Or ScannerScale.Mode.ScaleOnly
                    ScannerScale.Init(m)
                Case HW.FingerprintSensor
                    _FingerprintSensor = LoadExtensionType(Of FingerprintSensor)(Config.Hardware.FingerprintSensorExtensionType.Value)
                    FingerprintSensor.Init()
                    FingerprintSensor.EnableEvents = True
                Case HW.BalanceEtiqueteuse
                    _BalanceEtiqueteuse = LoadExtensionType(Of BalanceEtiqueteuse)(Config.Hardware.LabelingScaleExtensionType.Value)
                    BalanceEtiqueteuse.Init()
                Case HW.TPV
                    _TPV = LoadExtensionType(Of TPV)(Config.Hardware.TPVExtensionType.Value)
                    TPV.Init()
                Case HW.Camera
                    _Camera = New Camera
                    ' Resolution is stored before Start, and the capture loop applies it again
                    ' after it opens the device.
                    Camera.Resolution = Config.Hardware.CameraResolution.Value
                    Camera.Start()
            End Select
        End Sub

        Sub CloseSingleHardware(device As HW)
            Select Case device
                Case HW.Scanner
                    Scanner.Close()
                Case HW.LineDisplay
                    LineDisplay.Close()
                Case HW.CashDrawer
                    CashDrawer.Close()
                Case HW.PosPrinter
                    PosPrinter.Close()
                ' LabelPrinter has nothing to close; the caller just clears its bit.
                Case HW.LabelPrinter
                Case HW.ScannerScale, HW.ScannerOnly, HW.ScaleOnly
                    ScannerScale.Close()
                Case HW.FingerprintSensor
                    FingerprintSensor.Close()
                Case HW.BalanceEtiqueteuse
                    BalanceEtiqueteuse.Close()
                Case HW.TPV
                    TPV.Close()
                Case HW.Camera
                    Camera.Dispose()
            End Select
        End Sub
    End Module
End Namespace
