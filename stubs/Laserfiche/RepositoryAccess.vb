' Stand-in for Laserfiche.RepositoryAccess, the client of the repository server, which is not rebuilt:
' the Session holds the repository's documents and recycle bin in memory.
Namespace Laserfiche.RepositoryAccess
    Public Enum EntryType
        Document
    End Enum

    Public Enum LockType
        Exclusive
    End Enum

    Public Enum RecycleBinObjectType
        Pages
    End Enum

    Public Enum RecycleBinColumn
        DateDeleted
    End Enum

    Public Enum SortDirection
        Ascending
    End Enum

    Public Class Session
        Friend ReadOnly Entries As New Dictionary(Of Integer, EntryInfo)
        ''' <summary>
        ''' In the order of deletion, that is by date deleted, ascending.
        ''' </summary>
        Friend ReadOnly RecycleBin As New List(Of RecycleBinListingRow)

        Public Sub Close()
            ' No server connection to end: the repository lives in this object.
        End Sub
    End Class

    Public NotInheritable Class Entry
        Public Shared Function GetEntryInfo(entryId As Integer, session As Session) As EntryInfo
            Return session.Entries(entryId)
        End Function
    End Class

    Public MustInherit Class EntryInfo
        Implements IDisposable

        Protected Sub New(session As Session)
            Me.Session = session
            Id = session.Entries.Count + 1
            session.Entries.Add(Id, Me)
        End Sub

        Public ReadOnly Property Id As Integer
        Protected ReadOnly Property Session As Session
        Public MustOverride ReadOnly Property EntryType As EntryType

        ''' <summary>
        ''' One Session is the only user of its repository, so there is nobody for a lock to keep out.
        ''' </summary>
        Public Sub Lock(lockType As LockType)
        End Sub

        Public Sub Unlock()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The entry stays in the Session's repository.
        End Sub
    End Class

    Public Class DocumentInfo
        Inherits EntryInfo

        ' Image and text data size of each page, page 1 first.
        Private ReadOnly _pages As New List(Of Tuple(Of Long, Long))

        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub

        Public Overrides ReadOnly Property EntryType As EntryType
            Get
                Return EntryType.Document
            End Get
        End Property

        Public Sub AppendPage(imageDataSize As Long, textDataSize As Long)
            _pages.Add(Tuple.Create(imageDataSize, textDataSize))
        End Sub

        Public ReadOnly Property PageCount As Integer
            Get
                Return _pages.Count
            End Get
        End Property

        Public ReadOnly Property AllPages As PageSet
            Get
                Dim pages As New PageSet()
                pages.AddRange(New PageRange(1, PageCount))
                Return pages
            End Get
        End Property

        Public Function GetPageInfos() As IEnumerable(Of PageInfo)
            Return _pages.Select(Function(page, index) New PageInfo(index + 1, page.Item1, page.Item2)).ToList()
        End Function

        ''' <summary>
        ''' The later pages move up to close the gaps, and the deletion goes to the recycle bin.
        ''' </summary>
        Public Sub DeletePages(pages As PageSet)
            For pageNumber As Integer = PageCount To 1 Step -1
                If pages.ContainsPage(pageNumber) Then
                    _pages.RemoveAt(pageNumber - 1)
                End If
            Next
            Session.RecycleBin.Add(New RecycleBinListingRow(Session, Id))
        End Sub
    End Class

    Public Class PageInfo
        Friend Sub New(pageNumber As Integer, imageDataSize As Long, textDataSize As Long)
            Me.PageNumber = pageNumber
            Me.ImageDataSize = imageDataSize
            Me.TextDataSize = textDataSize
        End Sub

        Public ReadOnly Property PageNumber As Integer
        Public ReadOnly Property ImageDataSize As Long
        Public ReadOnly Property TextDataSize As Long
    End Class

    Public Class PageRange
        Public Sub New(startPage As Integer, endPage As Integer)
            Me.StartPage = startPage
            Me.EndPage = endPage
        End Sub

        Public ReadOnly Property StartPage As Integer
        Public ReadOnly Property EndPage As Integer
    End Class

    Public Class PageSet
        Private ReadOnly _pages As New HashSet(Of Integer)

        Public Sub AddPage(pageNumber As Integer)
            _pages.Add(pageNumber)
        End Sub

        Public Sub AddRange(range As PageRange)
            For pageNumber As Integer = range.StartPage To range.EndPage
                AddPage(pageNumber)
            Next
        End Sub

        Public Function ContainsPage(pageNumber As Integer) As Boolean
            Return _pages.Contains(pageNumber)
        End Function

        Public Function ContainsRange(range As PageRange) As Boolean
            For pageNumber As Integer = range.StartPage To range.EndPage
                If Not ContainsPage(pageNumber) Then
                    Return False
                End If
            Next
            Return True
        End Function
    End Class

    Public NotInheritable Class RecycleBin
        ''' <summary>
        ''' The rows of what was deleted from the entry, oldest first.
        ''' </summary>
        Public Shared Function GetListing(entryId As Integer, column As RecycleBinColumn, direction As SortDirection, session As Session) As RecycleBinListing
            Return New RecycleBinListing(session.RecycleBin.Where(Function(row) row.EntryId = entryId))
        End Function
    End Class

    Public Class RecycleBinListing
        Inherits List(Of RecycleBinListingRow)

        Friend Sub New(rows As IEnumerable(Of RecycleBinListingRow))
            MyBase.New(rows)
        End Sub
    End Class

    Public Class RecycleBinListingRow
        Private ReadOnly _session As Session

        Friend Sub New(session As Session, entryId As Integer)
            _session = session
            Me.EntryId = entryId
        End Sub

        Public ReadOnly Property EntryId As Integer

        ''' <summary>
        ''' Only page deletions reach this recycle bin.
        ''' </summary>
        Public ReadOnly Property ObjectType As RecycleBinObjectType
            Get
                Return RecycleBinObjectType.Pages
            End Get
        End Property

        Public Sub Purge()
            _session.RecycleBin.Remove(Me)
        End Sub
    End Class
End Namespace
