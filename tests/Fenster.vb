Imports System.Reflection

''' <summary>
''' Form1 as the program shows it (ProgramWithDialogue True), with a WinForms timer that reads every
''' message box while it is open and answers it: with the button named by the next queued answer,
''' else with its first button (OK, Yes).
''' </summary>
Public Class Fenster
    Implements IDisposable

    Public ReadOnly Form As Form1
    Public ReadOnly Meldungen As New List(Of String)
    Public ReadOnly Antworten As New Queue(Of String)
    Private ReadOnly Uhr As New Timer With {.Interval = 50}
    Private ReadOnly Beantwortet As New HashSet(Of Form)

    Public Sub New(hauptordner As String)
        Dialog(True)
        Form = New Form1
        Form.Show()
        Form.tbxFolderLANLAVIKOnline.Text = hauptordner
        AddHandler Uhr.Tick, AddressOf Antworten_Tick
        Uhr.Start()
        Application.DoEvents()
    End Sub

    Private Sub Antworten_Tick(sender As Object, e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If box.GetType().Name <> "MessageBoxForm" OrElse Not box.Visible OrElse Beantwortet.Contains(box) Then Continue For
            Beantwortet.Add(box)
            Meldungen.Add(CStr(Feld(box, "msgbox_text")))
            Dim knoepfe() As Button = CType(Feld(box, "buttons"), Button()).Where(Function(k) k IsNot Nothing).ToArray()
            Dim antwort As String = If(Antworten.Count > 0, Antworten.Dequeue(), knoepfe(0).Text)
            knoepfe.First(Function(k) k.Text = antwort).PerformClick()
        Next
    End Sub

    Private Shared Function Feld(objekt As Object, name As String) As Object
        Return objekt.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(objekt)
    End Function

    ''' <summary>
    ''' Clicks the button and returns the messages it showed.
    ''' </summary>
    Public Function Klick(knopf As Button) As List(Of String)
        Meldungen.Clear()
        knopf.PerformClick()
        Application.DoEvents()
        Return Meldungen.ToList()
    End Function

    ''' <summary>
    ''' Calls one of the form's own private worker functions, as the button would next.
    ''' </summary>
    Public Function Aufruf(name As String, ParamArray argumente() As Object) As Object
        Meldungen.Clear()
        Return GetType(Form1).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Form, argumente)
    End Function

    ''' <summary>
    ''' The form's clsLANLAVIKOnline, which the buttons call.
    ''' </summary>
    Public ReadOnly Property Online As clsLANLAVIKOnline
        Get
            Return CType(Feld(Form, "LANLAVIKOnline"), clsLANLAVIKOnline)
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Uhr.Stop()
        Form.Close()
        Form.Dispose()
        Dialog(False)
    End Sub

End Class
