''' <summary>
''' Plain holder for the summary values that GetFileSummaryInfo reads. A property with no matching
''' entry in the file keeps its default of Nothing, 0 or the default Date.
''' </summary>
Public Class NTFSFileInfo

    Public Property Title() As String
    Public Property Subject() As String
    Public Property Author() As String
    Public Property Keywords() As String
    Public Property Comments() As String
    Public Property Template() As String
    Public Property LastAuthor() As String
    Public Property RevisionNumber() As String
    Public Property CreatingApplication() As String
    Public Property TotalEditingTime() As Date
    Public Property LastPrintedTime() As Date
    Public Property CreationTime() As Date
    Public Property LastSaveTime() As Date
    Public Property PageCount() As Integer
    Public Property WordCount() As Integer
    Public Property CharCount() As Integer
    Public Property Security() As Integer
    ''' <summary>
    ''' Holds the boxed Variant structure exactly as read.
    ''' </summary>
    Public Property Thumbnail() As Object
    Public Property DocumentNumber() As String
    Public Property TeamcenterItemType() As String


End Class
