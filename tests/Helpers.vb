''' <summary>
''' What the tests share: the map file in the test exe's own startup folder, and a timer that
''' answers the program's message boxes and file dialogs, which would otherwise wait for a user.
''' </summary>
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Helpers
    Public ReadOnly MapPath As String = Path.Combine(Application.StartupPath, "map", "map.mimap")

    ''' <summary>Saves a map holding the given squares as map\map.mimap, or deletes it.</summary>
    Public Sub PutMap(ParamArray squares As Tuple(Of Integer, Integer, Square)())
        Directory.CreateDirectory(Path.GetDirectoryName(MapPath))
        File.Delete(MapPath)
        If squares Is Nothing OrElse squares.Length = 0 Then Return
        Dim cells(329, 329) As Square
        For Each s In squares
            cells(s.Item1, s.Item2) = s.Item3
        Next
        Call New MapFile With {.MapArray = cells}.Save()
    End Sub

    ''' <summary>
    ''' Runs the action as a user would answer it: each message box it shows is closed and its text
    ''' kept; a file dialog is given fileName and confirmed, or cancelled when fileName is Nothing.
    ''' </summary>
    Public Function Answering(action As Action, Optional fileName As String = Nothing) As List(Of String)
        ' Mono's dialogs fall back on the Desktop folder when the remembered one is gone, and refuse typed paths while it is missing.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        Dim texts As New List(Of String)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   Dim controls = AllControls(f)
                                   Dim confirm = controls.OfType(Of Button).FirstOrDefault(Function(b) {"Open", "Save"}.Contains(b.Text.Replace("&", "")))
                                   If f.GetType().Name = "MessageBoxForm" Then
                                       ' Mono's message box draws its text itself: it is read from the form's string fields.
                                       texts.Add(String.Join(" ", f.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) x.GetValue(f))))
                                       f.Close()
                                   ElseIf confirm IsNot Nothing AndAlso fileName IsNot Nothing Then
                                       controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                                       confirm.PerformClick()
                                   ElseIf confirm IsNot Nothing Then
                                       controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Cancel").PerformClick()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            action()
        Finally
            t.Stop()
        End Try
        Return texts
    End Function

    Private Function AllControls(parent As Control) As List(Of Control)
        Dim found As New List(Of Control)
        For Each c As Control In parent.Controls
            found.Add(c)
            found.AddRange(AllControls(c))
        Next
        Return found
    End Function

    ''' <summary>What the control's own OnPaint draws, on a bitmap of the control's size.</summary>
    Public Function Painted(c As Control) As Bitmap
        Dim image As New Bitmap(c.Width, c.Height)
        Using g = Graphics.FromImage(image)
            GetType(Control).GetMethod("OnPaint", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {New PaintEventArgs(g, c.ClientRectangle)})
        End Using
        Return image
    End Function

    ''' <summary>App made and shown as My.Application makes its main form.</summary>
    Public Function StartApp() As (App As App, Messages As List(Of String))
        Dim main As App = Nothing
        Dim messages = Answering(Sub()
                                     main = New App
                                     main.Show()
                                     Application.DoEvents()
                                 End Sub)
        Return (main, messages)
    End Function
End Module
