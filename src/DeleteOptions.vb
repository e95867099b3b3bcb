''' <summary>
''' Holds a set of page-deletion settings as plain read/write properties backed by private fields.
''' The defaults are AllPages and PagesWithoutText True, the other flags False, RangeValue an empty
''' string and DeleteThreshold 0. The setters only store values: nothing keeps the page-choice flags
''' exclusive, parses RangeValue or bounds DeleteThreshold. The implicit public parameterless
''' constructor and public read/write properties let ObjectSerializer write an instance to XML and
''' read it back, with elements named after the properties.
''' </summary>
Public Class DeleteOptions
    Private _allPages As Boolean = True
    Private _selectedPages As Boolean = False
    Private _firstPage As Boolean = False
    Private _lastPage As Boolean = False
    Private _pageRange As Boolean = False
    ''' <summary>
    ''' Starts empty rather than Nothing, so a fresh instance can be read without a null check.
    ''' </summary>
    Private _rangeValue As String = ""
    Private _deleteEmptyPages As Boolean = False
    Private _pagesWithoutText As Boolean = True
    Private _pagesLessThan As Boolean = False
    Private _deleteThreshold As Integer = 0
    ''' <summary>
    ''' Exposed as PurgeEntries, so serialized XML carries that property name, not this field name.
    ''' </summary>
    Private _purge As Boolean = False

    Public Property AllPages() As Boolean
        Get
            Return _allPages
        End Get
        Set(ByVal value As Boolean)
            _allPages = value
        End Set
    End Property

    Public Property SelectedPages() As Boolean
        Get
            Return _selectedPages
        End Get
        Set(ByVal value As Boolean)
            _selectedPages = value
        End Set
    End Property

    Public Property FirstPage() As Boolean
        Get
            Return _firstPage
        End Get
        Set(ByVal value As Boolean)
            _firstPage = value
        End Set
    End Property

    Public Property LastPage() As Boolean
        Get
            Return _lastPage
        End Get
        Set(ByVal value As Boolean)
            _lastPage = value
        End Set
    End Property

    Public Property PageRange() As Boolean
        Get
            Return _pageRange
        End Get
        Set(ByVal value As Boolean)
            _pageRange = value
        End Set
    End Property

    Public Property RangeValue() As String
        Get
            Return _rangeValue
        End Get
        Set(ByVal value As String)
            _rangeValue = value
        End Set
    End Property

    Public Property DeleteEmptyPages() As Boolean
        Get
            Return _deleteEmptyPages
        End Get
        Set(ByVal value As Boolean)
            _deleteEmptyPages = value
        End Set
    End Property

    Public Property PagesWithoutText() As Boolean
        Get
            Return _pagesWithoutText
        End Get
        Set(ByVal value As Boolean)
            _pagesWithoutText = value
        End Set
    End Property

    Public Property PagesLessThan() As Boolean
        Get
            Return _pagesLessThan
        End Get
        Set(ByVal value As Boolean)
            _pagesLessThan = value
        End Set
    End Property

    Public Property DeleteThreshold() As Integer
        Get
            Return _deleteThreshold
        End Get
        Set(ByVal value As Integer)
            ' Any Integer is accepted here, including zero or negative values.
            _deleteThreshold = value
        End Set
    End Property

    Public Property PurgeEntries() As Boolean
        Get
            Return _purge
        End Get
        Set(ByVal value As Boolean)
            _purge = value
        End Set
    End Property

End Class
