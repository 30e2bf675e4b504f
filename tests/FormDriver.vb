Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives Form1 as a person does: shows it on a user-interface thread that all tests share,
''' clicks its buttons, answers its open-file dialogs with a path, and closes its message boxes,
''' keeping their text in Messages.
''' </summary>
Public NotInheritable Class FormDriver
    Implements IDisposable

    Private Shared marshal As Control
    Public ReadOnly Form As Form1
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "dxmsms-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        SyncLock GetType(FormDriver)
            If marshal Is Nothing Then
                Dim ready As New ManualResetEventSlim()
                Dim thread As New Thread(Sub()
                                             marshal = New Control()
                                             marshal.CreateControl()
                                             ready.Set()
                                             Application.Run()
                                         End Sub)
                thread.IsBackground = True
                thread.SetApartmentState(ApartmentState.STA)
                thread.Start()
                ready.Wait()
            End If
        End SyncLock
        IO.Directory.CreateDirectory(Folder)
        Form = Ui(Function()
                      Dim f As New Form1()
                      f.Show()
                      Return f
                  End Function)
    End Sub

    Public Function Ui(Of T)(ByVal f As Func(Of T)) As T
        Return CType(marshal.Invoke(f), T)
    End Function

    Public Sub Ui(ByVal a As Action)
        marshal.Invoke(a)
    End Sub

    Public Function Find(Of T As Control)(ByVal name As String) As T
        Return Ui(Function() CType(Form.Controls.Find(name, True)(0), T))
    End Function

    ''' <summary>A private field of the form, read as the code that uses it reads it.</summary>
    Public Function Field(ByVal name As String) As Object
        Return Ui(Function() GetType(Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form))
    End Function

    Public Function WriteFile(ByVal name As String, ByVal text As String) As String
        Dim path As String = IO.Path.Combine(Folder, name)
        IO.File.WriteAllText(path, text)
        Return path
    End Function

    ''' <summary>
    ''' Clicks the button and waits until its handler returns, giving each open-file dialog that it
    ''' shows the next of the paths, and closing each message box.
    ''' </summary>
    Public Sub Click(ByVal button As String, ParamArray ByVal paths() As String)
        Dim target As Button = Find(Of Button)(button)
        Dim done As New ManualResetEventSlim()
        Dim failure As Exception = Nothing
        Dim queue As New Queue(Of String)(paths)
        marshal.BeginInvoke(New Action(Sub()
                                           Try
                                               target.PerformClick()
                                           Catch ex As Exception
                                               failure = ex
                                           Finally
                                               done.Set()
                                           End Try
                                       End Sub))
        Do Until done.Wait(50)
            Ui(Sub() AnswerDialogs(queue))
        Loop
        If failure IsNot Nothing Then Throw New Exception(button & " failed", failure)
        Assert.Empty(queue)
    End Sub

    Private Sub AnswerDialogs(ByVal queue As Queue(Of String))
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name.Contains("MessageBox") Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.Close()
            Else
                Dim open As Button = Descendants(f).OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Open")
                If open IsNot Nothing AndAlso queue.Count > 0 Then
                    Descendants(f).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = queue.Dequeue()
                    open.PerformClick()
                End If
            End If
        Next
    End Sub

    Private Shared Function Descendants(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function

    ''' <summary>Types the text into the box, then leaves it for Button1, as a person does.</summary>
    Public Sub Type(ByVal name As String, ByVal text As String)
        Dim box As Control = Find(Of Control)(name)
        Edit(box, Sub() box.Text = text)
    End Sub

    ''' <summary>Chooses the item from the box's list, then leaves the box.</summary>
    Public Sub Choose(ByVal name As String, ByVal item As String)
        Dim box As ComboBox = Find(Of ComboBox)(name)
        Edit(box, Sub() box.SelectedItem = item)
    End Sub

    Private Sub Edit(ByVal box As Control, ByVal change As Action)
        Ui(Sub()
               box.Select()
               change()
               Form.Controls.Find("Button1", True)(0).Select()
           End Sub)
    End Sub

    ''' <summary>The rows of a list box, as text.</summary>
    Public Function Rows(ByVal list As ListBox) As List(Of String)
        Return Ui(Function() list.Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToList())
    End Function

    ''' <summary>The open windows that are neither Form1 nor a dialog, such as the spectrum view.</summary>
    Public Function OtherWindows() As List(Of Form)
        Return Ui(Function() Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot Form).ToList())
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui(Sub()
               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                   f.Close()
               Next
           End Sub)
        IO.Directory.Delete(Folder, True)
    End Sub
End Class
