' Stand-in for the parts of the Windows Runtime that the app calls; the console is the app's window.
Namespace Windows.Storage
    Public Class KnownFolders
        Public Shared DocumentsLibrary As New StorageFolder With {.Path = Environ("HOME") & "/Documents"}
    End Class
    Public Class StorageFolder
        Public Path As String
        Public Function GetFileAsync(name As String) As Task(Of StorageFile)
            Dim file = IO.Path.Combine(Path, name)
            If Not IO.File.Exists(file) Then Throw New IO.FileNotFoundException(file)
            Return Task.FromResult(New StorageFile With {.Path = file})
        End Function
    End Class
    Public Class StorageFile
        Public Path As String
    End Class
End Namespace
Namespace Windows.Storage.Streams
    Public Interface IOutputStream
    End Interface
    Public Class InMemoryRandomAccessStream
        Inherits IO.MemoryStream
        Implements IOutputStream
        Public Function GetOutputStreamAt(position As Long) As IOutputStream
            Me.Position = position
            Return Me
        End Function
    End Class
    Public Class RandomAccessStream
        Public Shared Function CopyAsync(source As IO.Stream, destination As IO.Stream) As Task
            Return source.CopyToAsync(destination)
        End Function
    End Class
    Public Module StreamExtensions
        <Runtime.CompilerServices.Extension>
        Public Function AsInputStream(stream As IO.Stream) As IO.Stream
            Return stream
        End Function
    End Module
End Namespace
Namespace Windows.Data.Xml.Dom
    Public Class XmlLoadSettings
        Public ProhibitDtd As Boolean
        Public ResolveExternals As Boolean
    End Class
    Public Class XmlNodeList
        Inherits List(Of System.Xml.XmlNode)
    End Class
    Public Class XmlDocument
        Inherits System.Xml.XmlDocument
        ''' <summary>
        ''' The settings argument is ignored in this stub, unlike the Windows Runtime, which applies
        ''' its DTD and external-resolution options when loading.
        ''' </summary>
        Public Shared Function LoadFromFileAsync(file As Storage.StorageFile, settings As XmlLoadSettings) As Task(Of XmlDocument)
            Dim document As New XmlDocument
            document.Load(file.Path)
            Return Task.FromResult(document)
        End Function
        Public Shadows Function SelectNodes(xpath As String) As XmlNodeList
            Dim nodes As New XmlNodeList
            nodes.AddRange(MyBase.SelectNodes(xpath).Cast(Of System.Xml.XmlNode))
            Return nodes
        End Function
    End Class
End Namespace
Namespace Windows.UI.Xaml
    Public Class RoutedEventArgs
    End Class
    Public Class Window
        Inherits Threading.SynchronizationContext
        Public Shared Shadows Current As New Window
        Public Content As Object
        Private Operations As Integer
        ''' <summary>
        ''' Unlike the Windows Runtime, whose Activate returns at once, this stub blocks: it presses
        ''' the control named by each console line and waits for pending async operations, until
        ''' input ends.
        ''' </summary>
        Public Sub Activate()
            SetSynchronizationContext(Me)
            Dim line = Console.ReadLine()
            Do Until line Is Nothing
                CallByName(Content, line, CallType.Get).Press()
                Threading.SpinWait.SpinUntil(Function() Operations = 0)
                line = Console.ReadLine()
            Loop
        End Sub
        Public Overrides Sub OperationStarted()
            Threading.Interlocked.Increment(Operations)
        End Sub
        Public Overrides Sub OperationCompleted()
            Threading.Interlocked.Decrement(Operations)
        End Sub
    End Class
End Namespace
Namespace Windows.UI.Xaml.Navigation
    Public Class NavigationEventArgs
    End Class
End Namespace
Namespace Windows.UI.Xaml.Controls
    Public Class Page
        Protected Overridable Sub OnNavigatedTo(e As Navigation.NavigationEventArgs)
        End Sub
    End Class
    Public Class Button
        Public Event Click(sender As Object, e As RoutedEventArgs)
        Public Sub Press()
            RaiseEvent Click(Me, New RoutedEventArgs)
        End Sub
    End Class
    Public Class GridView
        Public WithEvents Items As New ObjectModel.ObservableCollection(Of Object)
        Private Sub Items_CollectionChanged(sender As Object, e As Specialized.NotifyCollectionChangedEventArgs) Handles Items.CollectionChanged
            Console.WriteLine(If(e.NewItems Is Nothing, "Cleared", $"{e.NewItems(0).Width}x{e.NewItems(0).Height}, {e.NewItems(0).Source.Length} bytes"))
        End Sub
    End Class
    Public Class Image
        Public Width, Height As Double
        Public Source As Media.Imaging.BitmapImage
    End Class
End Namespace
Namespace Windows.UI.Xaml.Media.Imaging
    Public Class BitmapImage
        Public Length As Long
        ''' <summary>
        ''' Only the stream's length is recorded here, whereas the real BitmapImage decodes the
        ''' image.
        ''' </summary>
        Public Sub SetSource(stream As IO.Stream)
            Length = stream.Length
        End Sub
    End Class
End Namespace
