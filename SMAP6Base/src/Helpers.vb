Imports System.Text.RegularExpressions

''' <summary>
''' The codes of the standard parts: norms, and the part types of the table PartTypes.txt (a
''' code like "A.2" or "14.1", its catalogue, its text and its characteristics).
''' </summary>
Public Module StdCodeHelper
    ''' <summary>The name of a norm, its translation when the language has one.</summary>
    Public Function NormToString(ByVal norm As NORM_ID) As String
        Return Singleton(Of LRS).Instance("norm" & CInt(norm), norm.ToString)
    End Function

    Private m_PartTypes As List(Of String())

    ''' <summary>The rows of the table (code, catalogue, text, characteristics), in its order.</summary>
    Private ReadOnly Property PartTypes() As List(Of String())
        Get
            If m_PartTypes Is Nothing Then
                Dim rows As New List(Of String())
                Using r As New IO.StreamReader(GetType(StdCodeHelper).Assembly.GetManifestResourceStream("SMAP6.Base.PartTypes.txt"))
                    Do While r.Peek >= 0
                        Dim line As String = r.ReadLine()
                        If line.Length > 0 AndAlso Not line.StartsWith("#") Then rows.Add((line & vbTab & vbTab & vbTab).Split(vbTab.ToCharArray))
                    Loop
                End Using
                m_PartTypes = rows
            End If
            Return m_PartTypes
        End Get
    End Property

    Private Function FindRow(ByVal code As String) As String()
        Return PartTypes.FirstOrDefault(Function(r) r(0) = code)
    End Function

    ''' <summary>The text of a row in a language (its translation "pt" and code, else the table's), with the code in front when bWithCode.</summary>
    Private Function RowText(ByVal row As String(), ByVal bWithCode As Boolean, ByVal lang As Language) As String
        Dim s As String = Singleton(Of LRS).Instance("pt" & row(0), row(2), lang)
        Return If(bWithCode, row(0) & " " & s, s)
    End Function

    ''' <summary>The text of a part type in the current language; Nothing for a code the table lacks.</summary>
    Public Function GetNodeText(ByVal code As String, ByVal bWithCode As Boolean) As String
        Dim row As String() = FindRow(code)
        If row Is Nothing Then Return Nothing
        Return RowText(row, bWithCode, Singleton(Of LRS).Instance.Language)
    End Function

    ''' <summary>The last number of a code ("A.2" gives "2").</summary>
    Public Function GetNodeEnd(ByVal code As String) As String
        Return VisNavHelper.GetNodeEnd(code)
    End Function

    ''' <summary>The part type of the code and those below it, in table order: text to code.</summary>
    Public Function GetPartTypesByTopCode(ByVal code As String, ByVal bWithCode As Boolean, ByVal lang As Language) As Collections.Specialized.OrderedDictionary
        Dim res As New Collections.Specialized.OrderedDictionary
        For Each row As String() In PartTypes
            If row(0) = code OrElse row(0).StartsWith(code & ".") Then res(RowText(row, bWithCode, lang)) = row(0)
        Next
        Return res
    End Function

    ''' <summary>The part types of a catalogue, in table order: text to code.</summary>
    Public Function GetPartTypesByCatalog(ByVal cat As CAT_ID, ByVal bWithCode As Boolean) As Collections.Specialized.OrderedDictionary
        Dim res As New Collections.Specialized.OrderedDictionary
        For Each row As String() In PartTypes
            If row(1) = CInt(cat).ToString Then res(RowText(row, bWithCode, Singleton(Of LRS).Instance.Language)) = row(0)
        Next
        Return res
    End Function

    ''' <summary>The catalogue of a part type; NONE for a code the table lacks.</summary>
    Public Function GetCatalogFromPartType(ByVal code As String) As CAT_ID
        Dim row As String() = FindRow(code)
        If row Is Nothing Then Return CAT_ID.NONE
        Return CType(CInt(row(1)), CAT_ID)
    End Function

    ''' <summary>The GUIDs of the characteristics a part type has; none for a code the table lacks.</summary>
    Public Function GetChars(ByVal code As String) As Collections.Specialized.StringCollection
        Dim res As New Collections.Specialized.StringCollection
        Dim row As String() = FindRow(code)
        If row IsNot Nothing Then res.AddRange(row(3).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries))
        Return res
    End Function
End Module

''' <summary>
''' The visual navigation: a tree of nodes whose codes (VNC) are their numbers from the root,
''' joined by dots ("11.2.3"); each node is shown with a text and an image.
''' </summary>
Public Class VisNavHelper
    Public Shared ReadOnly VNCRegEx As New Regex("^\d+(\.\d+)*$")

    Public Shared Function IsValidVNC(ByVal vnc As String) As Boolean
        Return vnc IsNot Nothing AndAlso VNCRegEx.IsMatch(vnc)
    End Function

    ''' <summary>The code of the parent node; "" for a node at the root.</summary>
    Public Shared Function GetNodeParent(ByVal vnc As String) As String
        Dim i As Integer = If(vnc, "").LastIndexOf("."c)
        If i < 0 Then Return ""
        Return vnc.Substring(0, i)
    End Function

    ''' <summary>The last number of the code.</summary>
    Public Shared Function GetNodeEnd(ByVal vnc As String) As String
        Return If(vnc, "").Substring(If(vnc, "").LastIndexOf("."c) + 1)
    End Function

    ''' <summary>The depth of the node: 1 at the root.</summary>
    Public Shared Function GetNodeLevelOrder(ByVal vnc As String) As Integer
        If String.IsNullOrEmpty(vnc) Then Return 0
        Return vnc.Split("."c).Length
    End Function

    ''' <summary>The text of a node, its translation when the current language has one.</summary>
    Public Shared Function GetNodeText(ByVal vnc As String) As String
        Return Singleton(Of LRS).Instance("vnc" & vnc, vnc)
    End Function

    ''' <summary>The texts of the node and its parents in one language, joined as a category path.</summary>
    Public Shared Function GetNodePath(ByVal vnc As String, ByVal lang As Language) As String
        Dim res As String = ""
        Dim v As String = vnc
        While v <> ""
            res = Singleton(Of LRS).Instance("vnc" & v, v, lang) & If(res = "", "", CATEGORY_SEPARATOR & res)
            v = GetNodeParent(v)
        End While
        Return res
    End Function

    ''' <summary>The folder of the node images: VisNav in the standard folder.</summary>
    Private Shared ReadOnly Property ImageFolder() As String
        Get
            Return FileServer.BuildPath(Settings.StandardFolder, "VisNav")
        End Get
    End Property

    ''' <summary>The image shown for a node without its own.</summary>
    Public Shared ReadOnly Property ImageTemplatePath() As String
        Get
            Return FileServer.BuildPath(ImageFolder, "Template.png")
        End Get
    End Property

    ''' <summary>
    ''' The image of a node (VNC.png in the image folder); without one the image of the nearest
    ''' parent that has one when bInherit, else the template.
    ''' </summary>
    Public Shared Function FindNodeImagePath(ByVal vnc As String, ByVal bInherit As Boolean) As String
        Dim v As String = vnc
        Do
            Dim p As String = FileServer.BuildPath(ImageFolder, v & ".png")
            If FileServer.FileExists(p) Then Return p
            If Not bInherit Then Exit Do
            v = GetNodeParent(v)
        Loop While v <> ""
        Return ImageTemplatePath
    End Function

    ''' <summary>The end numbers from USER_NODE_MIN up are the nodes users make; the lower ones are standard nodes.</summary>
    Public Const USER_NODE_MIN As Integer = 1000

    Public Shared Function IsUserNode(ByVal vnc As String) As Boolean
        Dim n As Integer
        Return Integer.TryParse(GetNodeEnd(vnc), n) AndAlso n >= USER_NODE_MIN
    End Function

    ''' <summary>The end of a new user node below the parent: the first number from USER_NODE_MIN up whose node has no image, stored or waiting.</summary>
    Public Shared Function NewEndUserNode(ByVal parentVNC As String) As String
        Dim n As Integer = USER_NODE_MIN
        Do While FileServer.FileExists(FileServer.BuildPath(ImageFolder, NodeVNC(parentVNC, n) & ".png")) OrElse m_Images.ContainsKey(NodeVNC(parentVNC, n))
            n += 1
        Loop
        Return n.ToString
    End Function

    Private Shared Function NodeVNC(ByVal parentVNC As String, ByVal nEnd As Integer) As String
        Return If(String.IsNullOrEmpty(parentVNC), "", parentVNC & ".") & nEnd
    End Function

    ''' <summary>The images given to nodes, kept until AcceptChanges stores them or RejectChanges drops them.</summary>
    Private Shared ReadOnly m_Images As New Dictionary(Of String, Bitmap)

    ''' <summary>
    ''' Gives the node the picture of the file (stored at once with bImmediate, else by
    ''' AcceptChanges); the node's own image needs no change. False, with the reason shown, when
    ''' the file can't be read as a picture.
    ''' </summary>
    Public Shared Function ChangeImage(ByVal imagePath As String, ByVal vnc As String, ByVal bImmediate As Boolean) As Boolean
        If String.Equals(imagePath, FindNodeImagePath(vnc, False), StringComparison.OrdinalIgnoreCase) Then Return True
        Dim bmp As Bitmap
        Try
            bmp = FileServer.ReadBitmap(imagePath)
        Catch ex As Exception
            SharedLogBase.Log(ex)
            Return False
        End Try
        If m_Images.ContainsKey(vnc) Then m_Images(vnc).Dispose()
        m_Images(vnc) = bmp
        If bImmediate Then AcceptChanges()
        Return True
    End Function

    ''' <summary>Stores the images given since the last call as VNC.png in the image folder.</summary>
    Public Shared Sub AcceptChanges()
        For Each kv As KeyValuePair(Of String, Bitmap) In m_Images
            FileServer.CreateDirIfNotExist(ImageFolder)
            FileServer.WriteBitmap(kv.Value, FileServer.BuildPath(ImageFolder, kv.Key & ".png"), Imaging.ImageFormat.Png)
            kv.Value.Dispose()
        Next
        m_Images.Clear()
    End Sub

    ''' <summary>Drops the images given since the last AcceptChanges.</summary>
    Public Shared Sub RejectChanges()
        For Each bmp As Bitmap In m_Images.Values
            bmp.Dispose()
        Next
        m_Images.Clear()
    End Sub

    ''' <summary>Lets the user choose a picture, starting at the current one; "" when none is chosen.</summary>
    Public Shared Function BrowseForVisNavImage(ByVal current As String, ByVal owner As IWin32Window) As String
        Dim d As New FileServer.BrowseDialog With {.Title = Singleton(Of LRS).Instance("vnSelectImage", "Image"),
                                                   .Filter = "Images|*.png;*.bmp;*.jpg;*.gif|*.*|*.*", .FileName = current}
        If d.ShowDialog(, owner) = DialogResult.OK Then Return d.FileName
        Return ""
    End Function
End Class
