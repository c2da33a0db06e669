' Reads a list of image file names from an XML file in the Documents library, downloads each named
' image over HTTP, and shows each one as a 640x480 Image in GridView1. The click handler clears
' the grid first, so each click replaces the gallery rather than adding to it. Downloads run one
' after another, in document order.
Imports System.Net
Imports Windows.Storage
Imports Windows.Graphics.Imaging
Imports Windows.Media.Capture
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls
Imports Windows.UI.Xaml.Media.Imaging
Imports Windows.Storage.Streams
Imports Windows.UI
Imports Windows.UI.Xaml.Media
Imports System.IO

Public NotInheritable Class MainPage
    Inherits Page
    Protected Overrides Sub OnNavigatedTo(e As Windows.UI.Xaml.Navigation.NavigationEventArgs)
    End Sub
    Private Async Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        GridView1.Items.Clear()

        Dim sFolder As StorageFolder
        sFolder = KnownFolders.DocumentsLibrary
        ' GetFileAsync throws if the file is absent, and nothing here catches it.
        Dim sFile = Await sFolder.GetFileAsync("ImageFileList.xml")

        Dim xset As New Windows.Data.Xml.Dom.XmlLoadSettings()
        xset.ProhibitDtd = False
        xset.ResolveExternals = False

        Dim xdoc As Windows.Data.Xml.Dom.XmlDocument
        xdoc = Await Windows.Data.Xml.Dom.XmlDocument.LoadFromFileAsync(sFile, xset)

        'SelectNodesメソッドを使ってXML要素を取得し、ノードを取り出す
        Dim UriNode As Windows.Data.Xml.Dom.XmlNodeList = xdoc.SelectNodes("//画像名") 'セレクトに使う要素名
        Dim ImageFileName As String
        ' An empty node list makes the upper bound -1, so the loop is skipped and the grid stays
        ' empty.
        For index As Integer = 0 To UriNode.Count - 1
            ImageFileName = UriNode.ElementAt(index).InnerText
            ' A plain string join: a name such as a.png gives the server value followed by
            ' /ImageFileUpload/ImageData/a.png.
            Dim uri As String = Environ("SERVER_NAME") + "/ImageFileUpload/ImageData/" + ImageFileName
            Dim request As HttpWebRequest = WebRequest.CreateHttp(uri)
            request.Method = "GET"

            'サーバーから受け取る場合はこちら
            Try
                ' A WebException from one request is caught below, so that image is skipped and
                ' the loop goes on to the next name.
                Using response As WebResponse = Await request.GetResponseAsync()
                    Using stream As Stream = response.GetResponseStream()

                        ' The body is copied into memory because BitmapImage.SetSource takes a
                        ' random-access stream, not the network stream.
                        Dim ms As New InMemoryRandomAccessStream
                        Dim outputStream As IOutputStream = ms.GetOutputStreamAt(0)
                        Await RandomAccessStream.CopyAsync(stream.AsInputStream(), outputStream)

                        Dim bmp As New BitmapImage
                        bmp.SetSource(ms)
                        Dim img = New Image
                        img.Width = 640
                        img.Height = 480

                        img.Source = bmp 'imgコントロールにbmpデータをセットする
                        GridView1.Items.Add(img) 'イメージデータをGrid_Viewにadd

                    End Using
                End Using
            Catch ex As WebException
            End Try

        Next
    End Sub
End Class
