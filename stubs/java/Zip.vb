' Stand-in for the few classes of J#'s run-time library (java.io, java.util, java.util.zip) that
' FileHandlerPak calls; no registry serves that library. Only the called members are here, and
' they read and extract real zip archives through System.IO.Compression.
Imports System.IO
Imports System.IO.Compression

Namespace java.io

    ''' <summary>
    ''' Java's InputStream is abstract and has no constructor taking a source; in this stub it is a
    ''' concrete class that wraps a .NET Stream, and close() closes that stream.
    ''' </summary>
    Public Class InputStream
        Private _stream As Stream

        Public Sub New(ByVal stream As Stream)
            _stream = stream
        End Sub

        ''' <summary>
        ''' As in Java, returns -1 at the end of the stream.
        ''' </summary>
        Public Function read(ByVal buffer() As SByte, ByVal offset As Integer, ByVal length As Integer) As Integer
            Dim bytes(length - 1) As Byte
            Dim count As Integer = _stream.Read(bytes, 0, length)
            If count = 0 AndAlso length > 0 Then Return -1
            System.Buffer.BlockCopy(bytes, 0, buffer, offset, count)
            Return count
        End Function

        Public Sub close()
            _stream.Close()
        End Sub
    End Class

    Public Class OutputStream
        Protected _stream As Stream

        Public Sub write(ByVal buffer() As SByte, ByVal offset As Integer, ByVal length As Integer)
            Dim bytes(length - 1) As Byte
            System.Buffer.BlockCopy(buffer, offset, bytes, 0, length)
            _stream.Write(bytes, 0, length)
        End Sub

        Public Sub close()
            _stream.Close()
        End Sub
    End Class

    Public Class FileOutputStream
        Inherits OutputStream

        Public Sub New(ByVal filename As String)
            _stream = File.Create(filename)
        End Sub
    End Class

End Namespace

Namespace java.util

    Public Interface Enumeration
        Function hasMoreElements() As Boolean
        Function nextElement() As Object
    End Interface

End Namespace

Namespace java.util.zip

    Public Class ZipEntry
        Friend _entry As ZipArchiveEntry

        Friend Sub New(ByVal entry As ZipArchiveEntry)
            _entry = entry
        End Sub

        Public Function getName() As String
            Return _entry.FullName
        End Function
    End Class

    Public Class ZipFile
        Private _archive As ZipArchive

        Public Sub New(ByVal filename As String)
            _archive = New ZipArchive(File.OpenRead(filename), ZipArchiveMode.Read)
        End Sub

        Public Function entries() As Enumeration
            Return New EntryEnumeration(_archive.Entries.GetEnumerator())
        End Function

        ''' <summary>
        ''' Returns Nothing when the archive holds no entry of that name.
        ''' </summary>
        Public Function getEntry(ByVal name As String) As ZipEntry
            Dim entry As ZipArchiveEntry = _archive.GetEntry(name)
            If entry Is Nothing Then Return Nothing
            Return New ZipEntry(entry)
        End Function

        Public Function getInputStream(ByVal entry As ZipEntry) As java.io.InputStream
            Return New java.io.InputStream(entry._entry.Open())
        End Function

        Public Sub close()
            _archive.Dispose()
        End Sub

        Private Class EntryEnumeration
            Implements Enumeration
            Private _items As IEnumerator(Of ZipArchiveEntry)
            Private _hasNext As Boolean

            Public Sub New(ByVal items As IEnumerator(Of ZipArchiveEntry))
                _items = items
                _hasNext = _items.MoveNext()
            End Sub

            Public Function hasMoreElements() As Boolean Implements Enumeration.hasMoreElements
                Return _hasNext
            End Function

            ''' <summary>
            ''' Java's zip entry enumeration throws NoSuchElementException when called past the end;
            ''' this stub does not check _hasNext and reads the enumerator's Current anyway.
            ''' </summary>
            Public Function nextElement() As Object Implements Enumeration.nextElement
                Dim current As New ZipEntry(_items.Current)
                _hasNext = _items.MoveNext()
                Return current
            End Function
        End Class
    End Class

End Namespace
