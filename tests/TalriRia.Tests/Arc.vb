Imports System.IO
Imports System.Reflection
Imports ArcMapHost
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Editor
Imports ESRI.ArcGIS.Geodatabase

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Opens the example map through the ArcMap stand-in's host, as ArcMap does, and reads and sets its features.</summary>
Public Module Arc
    Public Doc As MapDocument
    ''' <summary>A feature whose store the geodatabase refuses, as a rule on its class would.</summary>
    Public Refused As IObject

    Public Sub Open()
        Dim here = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
        Dim map = Path.Combine(Path.GetTempPath(), "talriria-test-map.json")
        File.Copy(Path.Combine(here, "orange.json"), map, True)
        Doc = Host.Open(map, GetType(TalriRia.CalcFullAddress).Assembly)
        Refused = Nothing
        AddHandler EditorClass.Current.OnChangeFeature, Sub(obj) If obj Is Refused Then Throw New InvalidOperationException("The store was refused")
        Dialogs.Start()
    End Sub

    ''' <summary>Whether a command can still edit: CalcFullAddress rebuilds address 2 in a new edit operation.</summary>
    Public Function NextCommandEdits() As Boolean
        Refused = Nothing
        SetValue("Addresses", 2, "Add_St", DBNull.Value)
        SelectOnly("Addresses", 2)
        Click("CalcFullAddress")
        Return Equals(Value("Addresses", 2, "Add_St"), "130 MAIN ST")
    End Function

    Public Function Feature(layer As String, oid As Integer) As Feature
        Return DirectCast(Doc.Layer(layer).FeatureClass, FeatureClass).Features(oid - 1)
    End Function

    Public Function Value(layer As String, oid As Integer, field As String) As Object
        Dim f = Feature(layer, oid)
        Return f.Value(f.Fields.FindField(field))
    End Function

    Public Sub SetValue(layer As String, oid As Integer, field As String, v As Object)
        Dim f = Feature(layer, oid)
        f.Value(f.Fields.FindField(field)) = v
    End Sub

    ''' <summary>Selects exactly these features of the layer.</summary>
    Public Sub SelectOnly(layer As String, ParamArray oids As Integer())
        For Each f In DirectCast(Doc.Layer(layer).FeatureClass, FeatureClass).Features
            f.Selected = oids.Contains(f.OID)
        Next
    End Sub

    ''' <summary>Clicks a command as the host does and returns what the host printed.</summary>
    Public Function Click(name As String, ParamArray args As String()) As String
        Return Capture(Sub() Host.Click(name, args))
    End Function

    ''' <summary>Runs the action and returns what the host printed meanwhile.</summary>
    Public Function Capture(action As Action) As String
        Dim out As New StringWriter()
        Dim original = Console.Out
        Console.SetOut(out)
        Try
            action()
        Finally
            Console.SetOut(original)
        End Try
        If Dialogs.Failure IsNot Nothing Then Throw New Exception("A dialog's answer failed", Dialogs.Failure)
        Return out.ToString()
    End Function
End Module

''' <summary>Answers the dialogs the program opens, in order, as a user would, and keeps the text of each one.</summary>
Partial Public Module Dialogs
    Public ReadOnly Seen As New List(Of String)
    ''' <summary>The first error an answer met; the command that opened the dialog then fails with it.</summary>
    Public Failure As Exception
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    Private ReadOnly handled As New HashSet(Of Form)
    Private timer As Timer

    Public Sub Start()
        Seen.Clear()
        answers.Clear()
        Failure = Nothing
        ' A timer ticks on the thread that made it, inside the modal loops the test's own calls run.
        If timer IsNot Nothing Then timer.Dispose()
        timer = New Timer() With {.Interval = 50}
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
    End Sub

    Public Sub Answer(ParamArray handlers As Action(Of Form)())
        For Each h In handlers
            answers.Enqueue(h)
        Next
    End Sub

    ''' <summary>Presses the button with this text.</summary>
    Public Function Press(text As String) As Action(Of Form)
        Return Sub(f) Control(Of Button)(f, Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Function

    Public Function Control(Of T As Windows.Forms.Control)(parent As Windows.Forms.Control, Optional test As Func(Of T, Boolean) = Nothing) As T
        For Each c As Windows.Forms.Control In parent.Controls
            Dim found = TryCast(c, T)
            If found IsNot Nothing AndAlso (test Is Nothing OrElse test(found)) Then Return found
            found = Control(Of T)(c, test)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            If handled.Contains(f) OrElse Not f.Visible OrElse Not f.Modal Then Continue For
            handled.Add(f)
            Dim field = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Seen.Add(If(field Is Nothing, f.Text, CStr(field.GetValue(f))))
            ' Answered from the form's own queue, so a dialog that the answer opens is answered in turn.
            Dim answer As Action(Of Form) = If(answers.Count > 0, answers.Dequeue(), Sub(d) d.Close())
            f.BeginInvoke(New MethodInvoker(Sub()
                                                Try
                                                    answer(f)
                                                Catch ex As Exception
                                                    Failure = If(Failure, ex)
                                                    f.Close()
                                                End Try
                                            End Sub))
        Next
    End Sub
End Module

Partial Public Module Dialogs
    ''' <summary>Picks the list item with this text in the form's list box.</summary>
    Public Sub Pick(f As Form, text As String)
        Control(Of ListBox)(f).SelectedItem = text
    End Sub

    Public Function Items(f As Form) As String()
        Return Control(Of ListBox)(f).Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
    End Function
End Module
