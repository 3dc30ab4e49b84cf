' Stand-in for the host CAD system (not the real product): its start. It opens a drawing file as
' the active document, loads the plug-in assemblies, then runs the commands typed on standard input.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime

Namespace AcadStandIn

    ''' <summary>Runs a method by the name its CommandMethod carries, with one instance a class
    ''' kept for the document; SAVEAS file writes the drawing.</summary>
    Public Class CommandRunner
        Private ReadOnly Commands As New Dictionary(Of String, MethodInfo)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly Instances As New Dictionary(Of Type, Object)

        Public Sub Load(plugin As Assembly)
            For Each t In plugin.GetTypes()
                For Each m In t.GetMethods(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static)
                    Dim attr = m.GetCustomAttribute(Of CommandMethodAttribute)()
                    If attr IsNot Nothing Then Commands(attr.GlobalName) = m
                Next
            Next
        End Sub

        Public Sub Run(line As String)
            Dim words = line.Trim().Split({" "c}, 2)
            If words(0).ToUpperInvariant() = "SAVEAS" AndAlso words.Length = 2 Then
                Application.DocumentManager.MdiActiveDocument.Database.SaveAs(words(1).Trim(), True, DwgVersion.Current, Nothing)
                Return
            End If
            Dim method As MethodInfo = Nothing
            If Not Commands.TryGetValue(words(0), method) Then
                Console.WriteLine("Unknown command """ & words(0).ToUpperInvariant() & """.")
                Return
            End If
            Dim target As Object = Nothing
            If Not method.IsStatic AndAlso Not Instances.TryGetValue(method.DeclaringType, target) Then
                target = Activator.CreateInstance(method.DeclaringType, True)
                Instances(method.DeclaringType) = target
            End If
            Try
                method.Invoke(target, Nothing)
            Catch ex As TargetInvocationException
                ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            End Try
        End Sub
    End Class

    Public Module Program
        <STAThread>
        Public Function Main(args As String()) As Integer
            If args.Length = 0 Then
                Console.Error.WriteLine("usage: AcadStandIn.exe drawing.dwg [plugin.dll ...]")
                Return 2
            End If
            Console.OutputEncoding = New System.Text.UTF8Encoding(False)
            Application.DocumentManager.Open(args(0))
            Dim runner As New CommandRunner
            For Each plugin In args.Skip(1)
                runner.Load(Assembly.LoadFrom(Path.GetFullPath(plugin)))
            Next
            Do
                Console.Write("Command: ")
                Dim line = Console.ReadLine()
                If line Is Nothing Then Exit Do
                If line.Trim() = "" Then Continue Do
                Try
                    runner.Run(line)
                Catch ex As System.Exception
                    Console.WriteLine("; error: " & ex.Message)
                End Try
                ' Lets the window messages run, so the dialogs the command closed leave the screen.
                System.Windows.Forms.Application.DoEvents()
            Loop
            Console.WriteLine()
            Return 0
        End Function
    End Module

End Namespace
