' Stand-in for the Windows Runtime XAML framework, which runs only on Windows.
Imports System.Reflection
Imports System.Threading

Namespace Windows.UI.Xaml
    Public Class RoutedEventArgs
    End Class

    Public Delegate Sub RoutedEventHandler(sender As Object, e As RoutedEventArgs)

    ' Runs on the console: each line read is typed into the page's TextBox, then its AppBarButton is pressed.
    Public Class Window
        Public Shared ReadOnly Property Current As New Window
        Public Property Content As Object

        Public Sub Activate()
            Dim handlers As New HandlerCount()
            SynchronizationContext.SetSynchronizationContext(handlers)
            Dim fields = Content.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Select(Function(f) f.GetValue(Content))
            Dim box = fields.OfType(Of Controls.TextBox)().First()
            Dim button = fields.OfType(Of Controls.AppBarButton)().First()
            Dim line = Console.ReadLine()
            Do While line IsNot Nothing
                box.Text = line
                button.Press()
                SpinWait.SpinUntil(Function() handlers.Running = 0)
                line = Console.ReadLine()
            Loop
        End Sub

        Private Class HandlerCount
            Inherits SynchronizationContext
            Public Running As Integer

            Public Overrides Sub OperationStarted()
                Interlocked.Increment(Running)
            End Sub

            Public Overrides Sub OperationCompleted()
                Interlocked.Decrement(Running)
            End Sub
        End Class
    End Class
End Namespace

Namespace Windows.UI.Xaml.Controls
    Public Class Page
    End Class

    Public Class TextBox
        Public Property Text As String
    End Class

    Public Class ListBox
        ''' <summary>
        ''' Unlike XAML's readable ItemsSource, this write-only setter only prints each item's
        ''' property values, space-separated, to the console.
        ''' </summary>
        Public WriteOnly Property ItemsSource As IEnumerable
            Set(items As IEnumerable)
                For Each item In items
                    Console.WriteLine(String.Join(" ", item.GetType().GetProperties().Select(Function(p) p.GetValue(item))))
                Next
            End Set
        End Property
    End Class

    Public Class AppBarButton
        Public Event Click As RoutedEventHandler

        Friend Sub Press()
            RaiseEvent Click(Me, New RoutedEventArgs())
        End Sub
    End Class
End Namespace

Namespace Windows.UI.Popups
    Public Class MessageDialog
        Private ReadOnly content As String

        Public Sub New(content As String)
            Me.content = content
        End Sub

        ''' <summary>
        ''' The platform's ShowAsync shows a dialog and returns an IAsyncOperation; this one only
        ''' prints the text and returns a completed Task.
        ''' </summary>
        Public Function ShowAsync() As Task
            Console.WriteLine(content)
            Return Task.CompletedTask
        End Function
    End Class
End Namespace
