<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as users do (Module1.main) and acts on the open window from a Windows Forms
''' timer; message boxes are read and closed by the same timer. A data folder already there is set
''' aside for the test and put back afterwards. The program reads its sample files from
''' Application.StartupPath, here the test host's folder, so they are copied there for the test.
''' </summary>
Public Class FormRunner
    Implements IDisposable

    Public Shared ReadOnly DataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "/SPMOCRServer"
    Public Shared ReadOnly OldPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "/SOLLAZAServer"
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Samples As New List(Of String)

    Public Sub New()
        For Each p In {DataPath, OldPath}
            If Directory.Exists(p) Then Directory.Move(p, p & ".test-saved")
        Next
        For Each Name In {"ocr-test.png", "ar-test.mp3", "ar-test.wav"}
            Dim Target = Path.Combine(Application.StartupPath, Name)
            If File.Exists(Target) Then Continue For
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Name), Target)
            Samples.Add(Target)
        Next
    End Sub

    ''' <summary>Runs main; Act gets the window, and the window closes after it.</summary>
    Public Sub Run(ByVal Act As Action(Of Form1))
        Module1.RServerSettings = New _ServerSettings
        Dim Failure As Exception = Nothing
        Dim Done As Boolean = False
        Dim Timer As New Timer With {.Interval = 200}
        AddHandler Timer.Tick, Sub()
                                   If CloseMessage(Messages) OrElse Done Then Return
                                   Dim Main As Form1 = Application.OpenForms.OfType(Of Form1).FirstOrDefault
                                   If Main Is Nothing OrElse Not Main.Visible Then Return
                                   Done = True
                                   ' Acts outside the tick, so that the timer goes on ticking while a
                                   ' message box is open.
                                   Main.BeginInvoke(Sub()
                                                        Try
                                                            Act(Main)
                                                        Catch ex As Exception
                                                            Failure = ex
                                                        End Try
                                                        Main.Close()
                                                    End Sub)
                               End Sub
        Timer.Start()
        Try
            Module1.main()
        Finally
            Timer.Stop()
            Timer.Dispose()
        End Try
        If Failure IsNot Nothing Then Throw New Exception("In the window: " & Failure.Message, Failure)
        Assert.True(Done, "Form1 did not open")
    End Sub

    ''' <summary>Reads and closes an open message box, if there is one.</summary>
    Public Shared Function CloseMessage(ByVal Messages As List(Of String)) As Boolean
        Dim Box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) Not TypeOf f Is Form1)
        If Box Is Nothing Then Return False
        Messages.Add(MessageText(Box))
        Box.Close()
        Return True
    End Function

    ''' <summary>Mono's message box draws its text itself and keeps it in a private field.</summary>
    Private Shared Function MessageText(ByVal f As Form) As String
        Dim Field = f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.DeclaredOnly).
            FirstOrDefault(Function(x) x.FieldType Is GetType(String) AndAlso x.Name.ToLower.Contains("text"))
        Return If(Field Is Nothing, f.Text, CStr(Field.GetValue(f)))
    End Function

    Public Shared Sub SaveSettings(ByVal Settings As _ServerSettings)
        Directory.CreateDirectory(DataPath)
        Module1.OCRSaveServerSettings(DataPath & "/RServerSettings.xml", Settings)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p In {DataPath, OldPath}
            If Directory.Exists(p) Then Directory.Delete(p, True)
            If Directory.Exists(p & ".test-saved") Then Directory.Move(p & ".test-saved", p)
        Next
        Samples.ForEach(Sub(f) File.Delete(f))
    End Sub
End Class
