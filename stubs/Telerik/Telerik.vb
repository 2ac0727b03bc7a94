' Stand-in for Telerik UI for WinForms (Telerik.WinControls, .UI, .Themes), which no package
' registry serves. Each control is a thin subclass of the matching Windows Forms control with only
' the members that DalviRex's Form1, Form1.Designer and Module1 use. Captions written as
' "<html>..." show as plain text without their tags. Themes are not drawn.
Imports System.Text.RegularExpressions

Namespace WinControls
    Public Class ThemeResolutionService
        ''' <summary>Stand-in: the Windows Forms look is kept.</summary>
        Public Shared Sub ApplyThemeToControlTree(ByVal control As Control, ByVal themeName As String)
        End Sub
    End Class

    Friend Module HtmlText
        ''' <summary>"&lt;html&gt;" captions lose their tags and entities; other text is kept.</summary>
        Public Function Plain(ByVal value As String) As String
            If value Is Nothing OrElse Not value.StartsWith("<html>", StringComparison.OrdinalIgnoreCase) Then Return value
            Return Trim(Net.WebUtility.HtmlDecode(Regex.Replace(Regex.Replace(value, "<br\s*/?>", vbCrLf, RegexOptions.IgnoreCase), "<[^>]*>", "")))
        End Function
    End Module
End Namespace

Namespace WinControls.Themes
    Public Class FluentTheme
        Inherits Component
    End Class
End Namespace

Namespace WinControls.UI
    Public Class DoubleBufferedTableLayoutPanel
        Inherits TableLayoutPanel
        Public Sub New()
            DoubleBuffered = True
        End Sub
    End Class

    Public Class RootRadElement
        Public Property ControlBounds As Rectangle
    End Class

    Public Class RadPanel
        Inherits Panel
        Implements ISupportInitialize
        Public ReadOnly Property RootElement As New RootRadElement
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadScrollablePanel
        Inherits Panel
        Implements ISupportInitialize
        Public ReadOnly Property PanelContainer As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True}
        Public Sub New()
            Controls.Add(PanelContainer)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadGroupBox
        Inherits GroupBox
        Implements ISupportInitialize
        Public Property HeaderText As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadLabel
        Inherits Label
        Implements ISupportInitialize
        Public Sub New()
            AutoSize = True
        End Sub
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                MyBase.Text = HtmlText.Plain(value)
            End Set
        End Property
        Public Property TextAlignment As ContentAlignment
            Get
                Return TextAlign
            End Get
            Set(ByVal value As ContentAlignment)
                TextAlign = value
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadButton
        Inherits Button
        Implements ISupportInitialize
        Public Sub New()
            ' The Windows Forms button needs this height to draw its caption.
            MinimumSize = New Size(0, 23)
        End Sub
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                MyBase.Text = HtmlText.Plain(value)
            End Set
        End Property
        Public Property ImageAlignment As ContentAlignment
            Get
                Return ImageAlign
            End Get
            Set(ByVal value As ContentAlignment)
                ImageAlign = value
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadTextBox
        Inherits TextBox
        Implements ISupportInitialize
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadRadioButton
        Inherits RadioButton
        Implements ISupportInitialize
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                MyBase.Text = HtmlText.Plain(value)
            End Set
        End Property
        Public Property CheckState As CheckState
            Get
                Return If(Checked, CheckState.Checked, CheckState.Unchecked)
            End Get
            Set(ByVal value As CheckState)
                Checked = (value = CheckState.Checked)
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>
    ''' A time-only picker; Value is Nothing when empty. MinValue and MaxValue bound Value only.
    ''' </summary>
    Public Class RadTimePicker
        Inherits DateTimePicker
        Implements ISupportInitialize
        Public Property MinValue As Date = Date.MinValue
        Public Property MaxValue As Date = Date.MaxValue
        Public Sub New()
            Format = DateTimePickerFormat.Custom
            CustomFormat = "HH:mm"
            ShowUpDown = True
        End Sub
        Public Shadows Property Value As Date?
            Get
                Return MyBase.Value
            End Get
            Set(ByVal value As Date?)
                ' A Nothing value is ignored and the last time is kept, and the getter never gives
                ' Nothing. This is unlike Telerik's RadTimePicker, whose Value can be set to null
                ' to clear it.
                If value.HasValue Then MyBase.Value = If(value.Value < MinValue, MinValue, If(value.Value > MaxValue, MaxValue, value.Value))
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
