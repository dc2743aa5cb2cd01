' Stands in for DevComponents.DotNetBar.Keyboard (the vendor's touch keyboard, which cannot be had
' here), with only the members the POS files call. Layout sizes are in grid units: a key is 10
' wide and 10 high unless given. A key's info is SendKeys text (Nothing: its caption; "": nothing);
' its layout switches Keyboard.Layouts (-1 none, -2 back to the previous one) and its second layout
' is taken instead on a quick second tap (Shift twice for the caps layout).
Namespace DevComponents.DotNetBar.Keyboard
    Public Enum KeyStyle
        Normal
        Light
        Dark
        Pressed
        Toggled
    End Enum

    Public Enum TouchKeyboardStyle
        [Default] = 0
        Undock = 1
        Floating = 2
        DropDown = 3
    End Enum

    Public Class Key
        Public Caption, Info, Hint As String
        Public X, Y, Width, Height, Layout, Layout2 As Integer
        Public Style As KeyStyle
    End Class

    Public Class LinearKeyboardLayout
        Public ReadOnly Keys As New List(Of Key)
        Private X, Y As Integer

        Public Sub AddKey(caption As String, Optional info As String = Nothing, Optional hint As String = Nothing, Optional width As Integer = 10, Optional height As Integer = 10, Optional style As KeyStyle = KeyStyle.Normal, Optional layout As Integer = -1, Optional layout2 As Integer = -1)
            If width <= 0 Then width = 10
            If height <= 0 Then height = 10
            Keys.Add(New Key With {.Caption = caption, .Info = If(info, caption), .Hint = hint, .X = X, .Y = Y, .Width = width, .Height = height, .Style = style, .Layout = layout, .Layout2 = layout2})
            X += width
        End Sub

        Public Sub AddSpace(width As Integer)
            X += width
        End Sub

        Public Sub AddLine()
            X = 0
            Y += 10
        End Sub
    End Class

    Public Class Keyboard
        Public ReadOnly Layouts As New List(Of LinearKeyboardLayout)
    End Class

    ''' <summary>Shows the current layout's keys as buttons and types them into the target.</summary>
    Public Class KeyboardControl
        Inherits Control

        Private _Keyboard As Keyboard
        Private Current, Previous As Integer
        Private LastKey As Key, LastTime As Date
        Private ReadOnly Tips As New ToolTip
        Friend Target As Control

        Public Property Keyboard As Keyboard
            Get
                Return _Keyboard
            End Get
            Set(value As Keyboard)
                _Keyboard = value
                Current = 0 : Previous = 0
                BuildKeys()
            End Set
        End Property

        Private Sub BuildKeys()
            Tips.RemoveAll()
            For Each Old As Control In Controls.Cast(Of Control).ToList
                Old.Dispose()
            Next
            If _Keyboard Is Nothing OrElse _Keyboard.Layouts.Count = 0 Then Exit Sub
            Dim Keys As List(Of Key) = _Keyboard.Layouts(Current).Keys
            Dim W As Integer = Math.Max(1, Keys.Max(Function(k) k.X + k.Width))
            Dim H As Integer = Math.Max(1, Keys.Max(Function(k) k.Y + k.Height))
            For Each k As Key In Keys
                Dim B As New Button With {.Text = k.Caption.Replace("&", "&&"), .Tag = k, .TabStop = False, .FlatStyle = FlatStyle.Flat,
                    .Bounds = New Rectangle(k.X * Width \ W, k.Y * Height \ H, k.Width * Width \ W - 2, k.Height * Height \ H - 2)}
                Select Case k.Style
                    Case KeyStyle.Dark : B.BackColor = Color.DimGray : B.ForeColor = Color.White
                    Case KeyStyle.Light : B.BackColor = Color.White
                    Case KeyStyle.Pressed, KeyStyle.Toggled : B.BackColor = Color.SteelBlue : B.ForeColor = Color.White
                    Case Else : B.BackColor = Color.Gainsboro
                End Select
                If Not String.IsNullOrEmpty(k.Hint) Then Tips.SetToolTip(B, k.Hint)
                AddHandler B.Click, AddressOf Key_Click
                Controls.Add(B)
            Next
        End Sub

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            BuildKeys()
        End Sub

        Private Sub Key_Click(sender As Object, e As EventArgs)
            Dim k As Key = sender.Tag
            If k.Info <> "" AndAlso Target IsNot Nothing Then TypeKey(k.Info)
            Dim NextLayout As Integer = If(k.Layout2 >= 0 AndAlso LastKey IsNot Nothing AndAlso LastKey.Caption = k.Caption AndAlso
                (Now - LastTime).TotalMilliseconds <= SystemInformation.DoubleClickTime, k.Layout2, k.Layout)
            LastKey = k : LastTime = Now
            If NextLayout = -2 Then NextLayout = Previous
            If NextLayout >= 0 AndAlso NextLayout <> Current AndAlso NextLayout < _Keyboard.Layouts.Count Then
                Previous = Current
                Current = NextLayout
                BuildKeys()
            End If
        End Sub

        ' Sends a key as the messages of a real one (key down, its character, key up) to the control that has the focus
        ' (when none of the program has it, to the one inside the target, the target itself when it is that control), so
        ' its KeyDown, KeyPress and KeyUp handlers run before it takes the key: SendKeys finds no active window under Xvfb
        ' with no window manager. Keys with Ctrl, Shift or Alt still go through SendKeys.
        Private Sub TypeKey(Info As String)
            Dim C As Control = FocusedControl()
            If C Is Nothing Then
                C = Target
                Do While TypeOf C Is ContainerControl AndAlso CType(C, ContainerControl).ActiveControl IsNot Nothing
                    C = CType(C, ContainerControl).ActiveControl
                Loop
            End If
            Dim Named As Keys
            If "^+%".Contains(Info(0)) Then
                C.Focus() : SendKeys.SendWait(Info)
            ElseIf Info Like "{*}" AndAlso [Enum].TryParse(Info.Trim("{"c, "}"c).Replace("BACKSPACE", "Back"), True, Named) Then
                Send(C, Named, If(Named = Keys.Back OrElse Named = Keys.Enter, ChrW(Named), ""))
            Else
                For Each Ch As Char In System.Text.RegularExpressions.Regex.Replace(Info, "{(.)}", "$1")
                    Send(C, Keys.None, Ch)
                Next
            End If
        End Sub

        <System.Runtime.InteropServices.DllImport("user32")>
        Private Shared Function GetFocus() As IntPtr
        End Function

        ' The control that has the keyboard focus: user32's GetFocus, kept by Mono's Windows Forms in its XplatUI.
        Private Shared Function FocusedControl() As Control
            Dim Xplat As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI")
            Return Control.FromHandle(If(Xplat Is Nothing, GetFocus(), CType(Xplat.GetMethod("GetFocus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing), IntPtr)))
        End Function

        Private Shared Sub Send(C As Control, Key As Keys, Ch As String)
            For Each Msg As Integer In If(Ch = "", {&H100, &H101}, {&H100, &H102, &H101}) ' WM_KEYDOWN, WM_CHAR, WM_KEYUP
                Dim M As Message = Message.Create(C.Handle, Msg, New IntPtr(If(Msg = &H102, AscW(Ch), CInt(Key))), IntPtr.Zero)
                C.WindowTarget.OnMessage(M)
            Next
        End Sub
    End Class

    ''' <summary>The keyboard component of a form: ShowKeyboard floats it at FloatingLocation.</summary>
    Public Class TouchKeyboard
        Inherits System.ComponentModel.Component

        Public ReadOnly KeyboardControl As New KeyboardControl
        Public Property FloatingSize As New Size(770, 310)
        Public Property FloatingLocation As Point
        Public Property Location As Point
        Public Property Text As String = ""
        ' A drop-down, not a form: under Mono a modal screen lets no click through to another form, and a tap on a
        ' drop-down leaves the focus where it is. Its bar above the keys has the keyboard's own Close.
        Private ReadOnly Host As New ToolStripDropDown With {.AutoClose = False, .Padding = Padding.Empty}

        Public Sub New()
            Dim Bar As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
            Bar.Items.Add(New ToolStripButton("Close", Nothing, Sub() HideKeyboard()) With {.Alignment = ToolStripItemAlignment.Right})
            Dim Frame As New Panel
            KeyboardControl.Dock = DockStyle.Fill
            Frame.Controls.AddRange({KeyboardControl, Bar})
            Host.Items.Add(New ToolStripControlHost(Frame) With {.AutoSize = False, .ControlAlign = ContentAlignment.TopLeft, .Margin = Padding.Empty, .Padding = Padding.Empty})
            Host.PerformLayout() ' parents the keys to the drop-down: KeyboardControl.Visible, which screens test, reads False until shown
        End Sub

        Public Sub ShowKeyboard(target As Control, Optional style As TouchKeyboardStyle = TouchKeyboardStyle.Default)
            KeyboardControl.Target = target
            Host.Items(0).Size = FloatingSize
            Host.Show(FloatingLocation)
            ' Under Mono a shown drop-down takes the keyboard (Application.KeyboardCapture) and drops the real keys of a
            ' focused control that is not on a tool strip; the keys here are tapped, so the real ones stay with the focus.
            Dim Active As Reflection.PropertyInfo = GetType(ToolStrip).GetProperty("KeyboardActive", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If Active IsNot Nothing Then Active.SetValue(Host, False)
            Dim Frm As Form = target.FindForm()
            If Frm IsNot Nothing Then RemoveHandler Frm.FormClosed, AddressOf Owner_Closed : AddHandler Frm.FormClosed, AddressOf Owner_Closed
        End Sub

        ' The keyboard goes with the form it types into.
        Private Sub Owner_Closed(sender As Object, e As FormClosedEventArgs)
            Host.Dispose()
        End Sub

        Public Sub HideKeyboard()
            Host.Hide()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Host.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
