Imports System.Text.RegularExpressions

''' <summary>The codes of the standard parts: norms.</summary>
Public Module StdCodeHelper
    ''' <summary>The name of a norm, its translation when the language has one.</summary>
    Public Function NormToString(ByVal norm As NORM_ID) As String
        Return Singleton(Of LRS).Instance("norm" & CInt(norm), norm.ToString)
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
End Class
