' Stand-in for DevExpress's WPF RichEdit control and its spell checker, which no registry here serves.
' It holds only the members HS Writer calls and hands the real editing, loading, saving and spell
' checking on to WPF's own RichTextBox.
Imports System.Globalization
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Markup

<Assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/richedit", "DevExpress.XtraRichEdit")>

Namespace DevExpress.XtraRichEdit
    Public Class RichEditControl
        Inherits RichTextBox

        ' The file the document was loaded from or saved to; Nothing until then.
        Private documentPath As String

        Public Sub New()
            SpellChecker = New XtraSpellChecker.SpellChecker(Me)
        End Sub

        Public ReadOnly Property SpellChecker As XtraSpellChecker.SpellChecker

        ' True once the text changes after a load or a save.
        Public Property Modified As Boolean

        Public Event UnhandledException(sender As Object, e As RichEditUnhandledExceptionEventArgs)
        Public Event InvalidFormatException(sender As Object, e As RichEditInvalidFormatExceptionEventArgs)

        Protected Overrides Sub OnTextChanged(e As TextChangedEventArgs)
            MyBase.OnTextChanged(e)
            Modified = True
        End Sub

        ' A file that can't be read throws to the caller; RTF that can't be parsed raises InvalidFormatException.
        Public Sub LoadDocument(path As String)
            Using stream As New FileStream(path, FileMode.Open, FileAccess.Read)
                Try
                    Dim range As New TextRange(Document.ContentStart, Document.ContentEnd)
                    range.Load(stream, FormatOf(path))
                Catch ex As ArgumentException
                    RaiseEvent InvalidFormatException(Me, New RichEditInvalidFormatExceptionEventArgs(ex))
                    Return
                End Try
            End Using
            documentPath = path
            Modified = False
        End Sub

        ' Writes to the document's own file, or to one chosen in a dialog; a failure raises UnhandledException.
        Public Sub SaveDocument()
            If documentPath Is Nothing Then
                Dim dialog As New Microsoft.Win32.SaveFileDialog With {
                    .DefaultExt = ".rtf", .Filter = "Rich Text Format (*.rtf)|*.rtf|Text (*.txt)|*.txt"}
                If Not dialog.ShowDialog().GetValueOrDefault() Then Return
                documentPath = dialog.FileName
            End If
            Try
                Using stream As New FileStream(documentPath, FileMode.Create)
                    Dim range As New TextRange(Document.ContentStart, Document.ContentEnd)
                    range.Save(stream, FormatOf(documentPath))
                End Using
                Modified = False
            Catch ex As Exception
                RaiseEvent UnhandledException(Me, New RichEditUnhandledExceptionEventArgs(ex))
            End Try
        End Sub

        Private Shared Function FormatOf(path As String) As String
            Return If(String.Equals(IO.Path.GetExtension(path), ".rtf", StringComparison.OrdinalIgnoreCase), DataFormats.Rtf, DataFormats.Text)
        End Function
    End Class

    Public Class RichEditUnhandledExceptionEventArgs
        Inherits EventArgs

        Public Sub New(exception As Exception)
            Me.Exception = exception
        End Sub

        Public ReadOnly Property Exception As Exception
    End Class

    Public Class RichEditInvalidFormatExceptionEventArgs
        Inherits RichEditUnhandledExceptionEventArgs

        Public Sub New(exception As Exception)
            MyBase.New(exception)
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraSpellChecker
    Public Enum SpellCheckMode
        AsYouType
    End Enum

    ' Checks the editor's text with WPF's spell checking, in the dictionary of the editor's Language.
    Public Class SpellChecker
        Private ReadOnly editor As RichTextBox
        Private cultureValue As CultureInfo = CultureInfo.CurrentCulture

        Public Sub New(editor As RichTextBox)
            Me.editor = editor
        End Sub

        Public Property Culture As CultureInfo
            Get
                Return cultureValue
            End Get
            Set(value As CultureInfo)
                cultureValue = value
                editor.Language = XmlLanguage.GetLanguage(value.IetfLanguageTag)
            End Set
        End Property

        Public WriteOnly Property SpellCheckMode As SpellCheckMode
            Set(value As SpellCheckMode)
                editor.SpellCheck.IsEnabled = (value = XtraSpellChecker.SpellCheckMode.AsYouType)
            End Set
        End Property
    End Class
End Namespace
