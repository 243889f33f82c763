Imports System.Threading
Imports Xunit.Runners

''' <summary>
''' Los tests son un programa propio: así Application.StartupPath es su carpeta, donde están los
''' ficheros del programa probado. Ejecuta los tests de este ensamblado y acaba con la línea
''' "N passed, N failed".
''' </summary>
Module Ejecutor

    Function Main() As Integer
        Dim pasados, fallados As Integer
        Dim fin As New ManualResetEvent(False)

        Using ejecutor = AssemblyRunner.WithoutAppDomain(Reflection.Assembly.GetExecutingAssembly().Location)
            ejecutor.OnTestStarting = Sub(i) Console.WriteLine("... " & i.TestDisplayName)
            ejecutor.OnTestPassed = Sub(i) Interlocked.Increment(pasados)
            ejecutor.OnTestFailed = Sub(i)
                                        Interlocked.Increment(fallados)
                                        Console.WriteLine("FALLA " & i.TestDisplayName & ": " & i.ExceptionMessage & vbLf & i.ExceptionStackTrace)
                                    End Sub
            ejecutor.OnExecutionComplete = Sub(i) fin.Set()
            ' Con argumentos, solo los tests cuyo nombre contiene alguno
            Dim nombres = Environment.GetCommandLineArgs().Skip(1).ToArray()
            If nombres.Length > 0 Then ejecutor.TestCaseFilter = Function(t) nombres.Any(Function(n) t.DisplayName.Contains(n))
            ejecutor.Start(parallel:=False)
            fin.WaitOne()
            Do While ejecutor.Status <> AssemblyRunnerStatus.Idle
                Thread.Sleep(50)
            Loop
        End Using

        Console.WriteLine(pasados & " passed, " & fallados & " failed")
        Return If(fallados = 0 AndAlso pasados > 0, 0, 1)
    End Function

End Module
