Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Namespace AppTests

    ''' <summary>
    ''' Lays out what the program needs to start as a user starts it: the current folder holds the
    ''' program's &lt;ProductName&gt;.exe, and the Desktop folder, where the window first opens,
    ''' holds the packs. Each message box the program shows meanwhile is answered as Answer says
    ''' (Yes unless set) and its text kept in Messages, read from Mono's message box window.
    ''' </summary>
    Public NotInheritable Class ProgramRun
        Implements IDisposable

        Public ReadOnly ProgramFolder As String
        Public ReadOnly Desktop As String
        Public ReadOnly SettingsFile As String
        Public ReadOnly Messages As New List(Of String)
        ''' <summary>A message box is answered only once this is true.</summary>
        Public AnswerWhen As Func(Of Boolean) = Function() True
        ''' <summary>The answer a message box gets, from its text.</summary>
        Public Answer As Func(Of String, DialogResult) = Function(message) DialogResult.Yes
        Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), "AppTests-" & Guid.NewGuid().ToString("N"))
        Private ReadOnly startFolder As String = Directory.GetCurrentDirectory()
        Private WithEvents messageWatch As New System.Windows.Forms.Timer With {.Interval = 20, .Enabled = True}

        Public Sub New(ParamArray packs As String())
            ProgramFolder = NewFolder("program")
            SettingsFile = Path.Combine(ProgramFolder, "Settings", "Settings.xml")
            Desktop = NewFolder("desktop", packs)
            Dim program = GetType(MainForm).Assembly
            File.Copy(program.Location, Path.Combine(ProgramFolder, program.GetCustomAttribute(Of AssemblyProductAttribute)().Product & ".exe"))
            Directory.SetCurrentDirectory(ProgramFolder)
            UseDesktop(Desktop)
            ' No layout saved yet, as on a first start.
            Global.My.MySettings.Default.SizeChanged = ""
        End Sub

        Public Function NewFolder(name As String, ParamArray packs As String()) As String
            Dim folder = Path.Combine(root, name)
            Directory.CreateDirectory(folder)
            For Each pack In packs
                File.WriteAllText(Path.Combine(folder, pack), "cpk")
            Next
            Return folder
        End Function

        ''' <summary>Mono takes the Desktop folder from XDG_DESKTOP_DIR.</summary>
        Public Sub UseDesktop(folder As String)
            Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", folder)
        End Sub

        ''' <summary>Opens the window the program runs: the default instance from My.Forms.</summary>
        Public Function Open() As MainForm
            Dim form = Global.My.Forms.MainForm
            form.Show()
            Pump(300)
            Return form
        End Function

        Private Sub messageWatch_Tick(sender As Object, e As EventArgs) Handles messageWatch.Tick
            For Each box As Form In Application.OpenForms
                Dim text = box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                If text IsNot Nothing AndAlso AnswerWhen() Then
                    Messages.Add(CStr(text.GetValue(box)))
                    box.DialogResult = Answer(Messages.Last())
                    Exit For
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            messageWatch.Dispose()
            For Each form In Application.OpenForms.Cast(Of Form)().ToList()
                form.Close()
            Next
            Directory.SetCurrentDirectory(startFolder)
            Directory.Delete(root, True)
        End Sub

    End Class

    Public Module Ui

        ''' <summary>Runs the window's timers and events for a while.</summary>
        Public Sub Pump(milliseconds As Integer)
            PumpUntil(Function() False, milliseconds)
        End Sub

        Public Function PumpUntil(done As Func(Of Boolean), Optional milliseconds As Integer = 5000) As Boolean
            Dim deadline = DateTime.Now.AddMilliseconds(milliseconds)
            Do
                Application.DoEvents()
                If done() Then Return True
                Thread.Sleep(10)
            Loop While DateTime.Now < deadline
            Return done()
        End Function

        ''' <summary>Calls a control's protected event method, as a click, press or drop does.</summary>
        Public Sub Raise(control As Control, method As String, args As EventArgs)
            control.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, {args})
        End Sub

        Public Sub Click(control As Control)
            Raise(control, "OnClick", EventArgs.Empty)
        End Sub

        Public Function Items(list As IEnumerable) As String()
            Return list.Cast(Of Object)().Select(Function(item) item.ToString()).ToArray()
        End Function

        ''' <summary>Ticks the packs in the given order, as clicks on their check boxes do.</summary>
        Public Sub Tick(form As MainForm, ParamArray packs As String())
            For Each pack In packs
                form.CpkList.SetItemChecked(form.CpkList.Items.IndexOf(pack), True)
            Next
        End Sub

    End Module

End Namespace
