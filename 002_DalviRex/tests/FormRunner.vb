<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as users do (Module1.main) and acts on the open window from a Windows Forms
''' timer, which ticks inside the modal loop. Message boxes are read and closed the same way.
''' A data folder already there is set aside for the test and put back afterwards.
''' </summary>
Public Class FormRunner
    Implements IDisposable

    Public Shared ReadOnly DataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "/SPMOCRServer"
    Public Shared ReadOnly OldPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "/SOLLAZAServer"
    Public ReadOnly Messages As New List(Of String)

    Public Sub New()
        For Each p In {DataPath, OldPath}
            If Directory.Exists(p) Then Directory.Move(p, p & ".test-saved")
        Next
    End Sub

    ''' <summary>Runs main; Act gets the window and the runner, and the window closes after it.</summary>
    Public Sub Run(ByVal Act As Action(Of Form1))
        Module1.RServerSettings = New _ServerSettings
        Dim Failure As Exception = Nothing
        Dim Done As Boolean = False
        Dim Timer As New Timer With {.Interval = 200}
        AddHandler Timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                       If TypeOf f Is Form1 Then Continue For
                                       Messages.Add(String.Join(vbLf, AllTexts(f)))
                                       f.Close()
                                       Return
                                   Next
                                   If Done Then Return
                                   Dim Main As Form1 = Application.OpenForms.OfType(Of Form1).FirstOrDefault
                                   If Main Is Nothing OrElse Not Main.Visible Then Return
                                   Done = True
                                   Try
                                       Act(Main)
                                   Catch ex As Exception
                                       Failure = ex
                                   End Try
                                   Main.Close()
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

    Private Shared Function AllTexts(ByVal c As Control) As IEnumerable(Of String)
        Return c.Controls.Cast(Of Control).Where(Function(x) x.Text <> "" AndAlso Not TypeOf x Is Button).Select(Function(x) x.Text).Concat(c.Controls.Cast(Of Control).SelectMany(Function(x) AllTexts(x)))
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
    End Sub
End Class
