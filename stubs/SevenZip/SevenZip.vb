' Stand-in for SevenZipSharp (namespace SevenZip), which no registry serves here. It hands the work on to
' SharpCompress, which reads 7z archives (password-protected ones too); the native 7z library is not needed.
Imports SharpCompress.Archives
Imports SharpCompress.Archives.SevenZip
Imports SharpCompress.Readers

Public Class SevenZipBase
    ''' <summary>Kept for the callers: SharpCompress needs no native 7z library.</summary>
    Public Shared Sub SetLibraryPath(LibraryPath As String)
    End Sub
End Class

Public Structure ArchiveFileInfo
    Public Property FileName As String
    Public Property Index As Integer
    Public Property IsDirectory As Boolean
    Public Property Size As ULong
End Structure

Public Class ProgressEventArgs
    Inherits EventArgs

    Public ReadOnly Property PercentDone As Byte

    Public Sub New(PercentDone As Byte)
        Me.PercentDone = PercentDone
    End Sub
End Class

Public Class SevenZipExtractor
    Inherits SevenZipBase
    Implements IDisposable

    Private ReadOnly Archive As IArchive

    Public Event Extracting As EventHandler(Of ProgressEventArgs)
    Public Event ExtractionFinished As EventHandler(Of EventArgs)

    Public Sub New(ArchiveFullName As String)
        Me.New(ArchiveFullName, Nothing)
    End Sub

    Public Sub New(ArchiveFullName As String, Password As String)
        Archive = SevenZipArchive.Open(ArchiveFullName, New ReaderOptions With {.Password = Password})
    End Sub

    Public ReadOnly Property ArchiveFileData As ReadOnlyCollection(Of ArchiveFileInfo)
        Get
            Dim Data As New List(Of ArchiveFileInfo)
            For Each Entry As IArchiveEntry In Archive.Entries
                Data.Add(New ArchiveFileInfo With {.FileName = Entry.Key, .Index = Data.Count, .IsDirectory = Entry.IsDirectory, .Size = CULng(Entry.Size)})
            Next
            Return Data.AsReadOnly()
        End Get
    End Property

    ''' <summary>Extracts every entry into the folder.</summary>
    Public Sub ExtractArchive(Directory As String)
        ExtractFiles(Directory, Enumerable.Range(0, Archive.Entries.Count).ToArray(), Nothing)
    End Sub

    ''' <summary>Extracts the entries with these indexes in the background; Extracting and ExtractionFinished
    ''' are raised on the caller's thread (its synchronization context).</summary>
    Public Sub BeginExtractFiles(Directory As String, ParamArray Indexes() As Integer)
        Dim Context As SynchronizationContext = If(SynchronizationContext.Current, New SynchronizationContext)
        Dim Worker As New Thread(
            Sub()
                Try
                    ExtractFiles(Directory, Indexes, Sub(Done) Context.Post(Sub() RaiseEvent Extracting(Me, New ProgressEventArgs(Done)), Nothing))
                Finally
                    Context.Post(Sub() RaiseEvent ExtractionFinished(Me, EventArgs.Empty), Nothing)
                End Try
            End Sub)
        Worker.IsBackground = True
        Worker.Start()
    End Sub

    Private Sub ExtractFiles(Directory As String, Indexes() As Integer, Progress As Action(Of Byte))
        Dim Entries As List(Of IArchiveEntry) = Archive.Entries.ToList()
        For Number As Integer = 0 To Indexes.Length - 1
            Dim Entry As IArchiveEntry = Entries(Indexes(Number))
            Dim Target As String = Path.Combine(Directory, Entry.Key)
            If Entry.IsDirectory Then
                IO.Directory.CreateDirectory(Target)
            Else
                IO.Directory.CreateDirectory(Path.GetDirectoryName(Target))
                Using Source As Stream = Entry.OpenEntryStream(), Destination As FileStream = File.Create(Target)
                    If Source IsNot Nothing Then Source.CopyTo(Destination) 'an empty file has no stream
                End Using
            End If
            Dim Percent As Byte = CByte((Number + 1) * 100 \ Indexes.Length)
            If Progress IsNot Nothing Then Progress(Percent)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Archive.Dispose()
    End Sub
End Class
