Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Text
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helpers: the programs' private members by reflection, a UI thread per test, test data
''' files, and Dialogs, which answers the modal dialogs the programs open.
''' </summary>
Public Module Harness

    Public Const All As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic
    Public ReadOnly SJis As Encoding = Encoding.GetEncoding(932)
    Public ReadOnly ExeDir As String = Path.GetDirectoryName(GetType(Harness).Assembly.Location)

    ''' <summary>A field, or a property (WithEvents controls are properties), of o by name.</summary>
    Public Function GetM(o As Object, name As String) As Object
        Dim f = o.GetType().GetField(name, All)
        If f IsNot Nothing Then Return f.GetValue(o)
        Return o.GetType().GetProperty(name, All).GetValue(o, Nothing)
    End Function

    Public Sub SetM(o As Object, name As String, v As Object)
        Dim f = o.GetType().GetField(name, All)
        If f IsNot Nothing Then f.SetValue(o, v) Else o.GetType().GetProperty(name, All).SetValue(o, v, Nothing)
    End Sub

    Public Function CallM(o As Object, name As String, ParamArray args() As Object) As Object
        Try
            Return o.GetType().GetMethods(All).First(Function(m) m.Name = name AndAlso m.GetParameters().Length = args.Length).Invoke(o, args)
        Catch ex As TargetInvocationException
            ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Return Nothing
        End Try
    End Function

    ''' <summary>A String resource of the program that holds type t.</summary>
    Public Function Resource(t As Type, name As String) As String
        Return t.Assembly.GetType(t.Namespace & ".My.Resources.Resources").GetProperty(name, All).GetValue(Nothing, Nothing)
    End Function

    ''' <summary>Takes Form1_Load off the form's Load event, so that showing the form runs no check.</summary>
    Public Sub DetachLoad(f As Form)
        Dim m = f.GetType().GetMethod("Form1_Load", All)
        GetType(Form).GetEvent("Load").RemoveEventHandler(f, [Delegate].CreateDelegate(GetType(EventHandler), f, m))
    End Sub

    ''' <summary>Runs body on a new STA thread, with a Dialogs answering, and rethrows what it threw.</summary>
    Public Sub OnUi(body As Action(Of Dialogs))
        Dim err As ExceptionDispatchInfo = Nothing
        Dim th As New Thread(Sub()
                                 Using d As New Dialogs
                                     Try
                                         body(d)
                                     Catch ex As Exception
                                         err = ExceptionDispatchInfo.Capture(ex)
                                     End Try
                                 End Using
                                 For Each fm In Application.OpenForms.Cast(Of Form)().ToList()
                                     fm.Dispose()
                                 Next
                             End Sub)
        th.SetApartmentState(ApartmentState.STA)
        th.Start()
        th.Join()
        If err IsNot Nothing Then err.Throw()
    End Sub

    ''' <summary>My.Forms.Form1 of the program that holds type t, on this thread: the instance its own Main runs.</summary>
    Public Function DefaultForm(t As Type) As Form
        Dim forms = t.Assembly.GetType(t.Namespace & ".My.MyProject").GetProperty("Forms", All).GetValue(Nothing, Nothing)
        Return forms.GetType().GetProperty("Form1").GetValue(forms, Nothing)
    End Function

    Public Function NewDir() As String
        Dim d = Path.Combine(Path.GetTempPath(), "tosho-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    Public Sub CopyDir(from As String, target As String)
        Directory.CreateDirectory(target)
        For Each f In Directory.GetFiles(from)
            File.Copy(f, Path.Combine(target, Path.GetFileName(f)))
        Next
    End Sub

    ''' <summary>count weekdays from first on, leaving out the skip dates.</summary>
    Public Function Weekdays(first As Date, count As Integer, ParamArray skip() As Date) As List(Of Date)
        Dim days As New List(Of Date)
        Dim d = first
        While days.Count < count
            If d.DayOfWeek <> DayOfWeek.Saturday AndAlso d.DayOfWeek <> DayOfWeek.Sunday AndAlso Not skip.Contains(d) Then days.Add(d)
            d = d.AddDays(1)
        End While
        Return days
    End Function

    ''' <summary>Open, high, low and close of data row i: rising on even rows, falling on odd ones.</summary>
    Public Function Price(i As Integer) As Single()
        Dim o As Single = 20000 + 10 * i
        Return {o, o + 80, o - 80, o + If(i Mod 2 = 0, 50, -50)}
    End Function

    ''' <summary>Writes dir\stockdata\nk225from202001.csv in Shift_JIS: a header, then one row a day.</summary>
    Public Sub WriteStock(dir As String, days As IList(Of Date))
        Dim sb As New StringBuilder("日付,始値,高値,安値,終値,出来高" & vbCrLf)
        For i = 0 To days.Count - 1
            Dim p = Price(i)
            sb.Append(String.Format(CultureInfo.InvariantCulture, "{0:yyyy/MM/dd},{1:0.00},{2:0.00},{3:0.00},{4:0.00},{5}", days(i), p(0), p(1), p(2), p(3), 1000 + i) & vbCrLf)
        Next
        Directory.CreateDirectory(Path.Combine(dir, "stockdata"))
        File.WriteAllText(Path.Combine(dir, "stockdata", "nk225from202001.csv"), sb.ToString(), SJis)
    End Sub

End Module

''' <summary>
''' Answers the modal dialogs opened on its thread: a message box is recorded in Messages and
''' answered with its Reply button, or closed; a save dialog gets SaveAs as its file name, or keeps
''' the offered one; any other dialog gets OK.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public SaveAs As String
    Public Reply As String
    Public Event Shown(text As String)
    Private WithEvents Answerer As New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}

    Private Sub Answer(sender As Object, e As EventArgs) Handles Answerer.Tick
        For Each fm In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
            Dim text = fm.GetType().GetField("msgbox_text", All)
            Dim ok = fm.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = "OK" OrElse b.Text = "Save")
            If text IsNot Nothing Then
                Messages.Add(text.GetValue(fm))
                RaiseEvent Shown(text.GetValue(fm))
                Dim button = fm.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = Reply)
                If button IsNot Nothing Then button.PerformClick() Else fm.Close()
            ElseIf ok Is Nothing Then
                fm.Close()
            Else
                If ok.Text = "Save" AndAlso SaveAs IsNot Nothing Then fm.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.Contains("(*.")).Text = SaveAs
                ok.PerformClick()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answerer.Dispose()
    End Sub

End Class
