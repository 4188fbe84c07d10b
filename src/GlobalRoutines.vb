' Shared value types describe search providers, cover images and artist/album data, and the module
' holds constants and file-name helpers. MusicInfoItem fills its fields from named regex groups in
' a path, while Locate_AA finds a cover image in a folder by first trying the fixed CoverFiles
' names and then matching each file name against CoverFilesExps.
Imports System
Imports System.IO
Imports System.Text.RegularExpressions

Enum QueryMethod
    REST
    JSON
End Enum

Structure XMLNamespaceInfo
    Public Prefix As String
    Public Uri As String

    Public Sub New(ByVal _Prefix As String, ByVal _Uri As String)
        Prefix = _Prefix
        Uri = _Uri
    End Sub

End Structure

Structure CoverInfo
    Public Url, Title, Size As String

    Public Sub New(ByVal _Url As String, ByVal _Title As String, ByVal _Size As String)
        ' Only one level of "&amp;" is unescaped, and a Nothing _Url throws here.
        Url = _Url.Replace("&amp;", "&")
        Title = _Title
        Size = _Size
    End Sub
End Structure

Structure ImagePropertiesSet
    Public Width, Height, Title, Url As String

    Public Sub New(ByVal _Width As String, ByVal _Height As String, ByVal _Title As String, ByVal _Url As String)
        Width = _Width
        Height = _Height
        Title = _Title
        Url = _Url
    End Sub
End Structure

Structure SearchProvider
    Dim ServiceProviderName As String
    Dim Method As QueryMethod
    Dim Address As String
    Dim AppId As String
    Dim XMLNamespace As XMLNamespaceInfo
    Dim XMLPath As String
    Dim InfoFields As ImagePropertiesSet

    Public Sub New(ByVal _ServiceProviderName As String, ByVal _Method As QueryMethod, ByVal _Address As String, ByVal _AppId As String, ByVal _XMLNamespace As XMLNamespaceInfo, ByVal _XMLPath As String, ByVal _InfoFields As ImagePropertiesSet)
        ServiceProviderName = _ServiceProviderName
        Method = _Method
        Address = _Address
        AppId = _AppId
        XMLNamespace = _XMLNamespace
        XMLPath = _XMLPath
        InfoFields = _InfoFields
    End Sub
End Structure

Structure MusicInfoItem
    Dim Artist As String
    Dim Album As String
    Dim Flag As Boolean

    Public Sub New(ByVal Path As String, ByVal Exp As String)
        Artist = ""
        Album = ""

        ' Exp must use named groups "artist" and "album"; on no match both groups have zero
        ' captures, so the fields stay empty and Flag is True. With Exp
        ' "(?<artist>[^\\]+)\\(?<album>[^\\]+)$", the path "Music\Beatles\Help" gives Artist
        ' "Beatles", Album "Help" and Flag False.
        Dim FP As Match = Regex.Match(Path, Exp)
        If FP.Groups("artist").Captures.Count > 0 Then Artist = FP.Groups("artist").Captures(0).Value
        If FP.Groups("album").Captures.Count > 0 Then Album = FP.Groups("album").Captures(0).Value
        Flag = (Artist = "" And Album = "")
    End Sub

End Structure

Module GlobalRoutines

Public Const String_Initiator As String = "  >> "
Public Const String_NoUpdateNeeded As String = " No update needed !"

Public MusicExts() As String = {"mp3", "wma", "flac", "ogg", "wav", "aac", "m4a", "mp2", "ape", "mid", "mp4", "wpl", "cue", "mpc"}
Public CoverFiles() As String = {"cover.jpg", "folder.jpg", "front.jpg"}
Public CoverFilesExps() As String = {"cover\.(bmp|jpg|png|gif)", ".*_Large"}

Function Extension(ByVal File As String) As String
    ' Returns the text after the last dot, so "a.b.flac" gives "flac"; with no dot LastIndexOf is
    ' -1 and the whole name comes back.
    Return File.Substring(File.LastIndexOf("."c) + 1)
End Function

Function Locate_AA(ByVal Path As String) As String

    ' Fixed names are tried in array order, so cover.jpg wins over folder.jpg when both exist.
    For Each CoverFile As String In CoverFiles
        If IO.File.Exists(Path + IO.Path.DirectorySeparatorChar + CoverFile) Then Return Path + IO.Path.DirectorySeparatorChar + CoverFile
    Next

    For Each File As String In IO.Directory.GetFiles(Path)
        For Each Exp As String In CoverFilesExps
            ' Only the file name is tested, and IsMatch is unanchored, so ".*_Large" accepts any
            ' name containing "_Large"; the first hit in GetFiles order is returned.
            If Regex.IsMatch(File.Substring(File.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1), Exp) Then Return File
        Next
    Next

    Return Nothing

End Function


End Module
