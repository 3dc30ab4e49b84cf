Imports System.IO
Imports System.Threading
Imports AcadStandIn
Imports Autodesk.AutoCAD.ApplicationServices

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Opens a copy of the sample drawing in the host stand-in and runs commands or calls on
''' an STA thread, with the command line's input given and its output read back.</summary>
Public Class Host
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "lgc-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly DrawingFile As String
    Public ReadOnly Runner As New CommandRunner

    Public Sub New(Optional fileName As String = "Sht_Sample.dwg")
        Directory.CreateDirectory(Folder)
        DrawingFile = Path.Combine(Folder, fileName)
        File.Copy(Path.Combine(AppContext.BaseDirectory, "Sht_Sample.dwg"), DrawingFile)
        Application.DocumentManager.Open(DrawingFile)
        Runner.Load(GetType(NormeVo.TALNOTIX).Assembly)
        Runner.Load(GetType(ACGenSpace.ACGen).Assembly)
        Runner.Load(GetType(vbLayerGroupControler.FormStringReport).Assembly)
    End Sub

    ''' <summary>Runs the action with the given command-line input and returns what it printed.</summary>
    Public Function Run(input As String, action As Action) As String
        Dim output As New StringWriter
        Dim failure As Exception = Nothing
        Dim oldIn = Console.In, oldOut = Console.Out
        Console.SetIn(New StringReader(input))
        Console.SetOut(output)
        Dim t As New Thread(Sub()
                                Try
                                    action()
                                Catch ex As Exception
                                    failure = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        Console.SetIn(oldIn)
        Console.SetOut(oldOut)
        If failure IsNot Nothing Then Throw New Exception("failed after output:" & vbLf & output.ToString(), failure)
        Return output.ToString()
    End Function

    Public Function Command(name As String, Optional input As String = "") As String
        Return Run(input, Sub() Runner.Run(name))
    End Function
End Class
