' Collects the full paths of all files matching a pattern under a root directory by recursing into
' every subdirectory, and holds the MainForm reference that SortForm uses. Each directory's own
' files are listed before those of its subdirectories.
Option Strict On
Imports Microsoft.VisualBasic

Module Module1

    Public MainForm As Form1
    Public Function GetFilesMostDeep(ByVal stRootPath As String, ByVal stPattern As String) As String()
        Dim stAllFiles() As String
        Dim stFiles() As String
        Dim stOneFile As String
        Dim stOneDir As String

        Dim output As New System.Collections.Specialized.StringCollection()

        ' ファイルを再帰的に取得
        For Each stOneFile In System.IO.Directory.GetFiles(stRootPath, stPattern)
            output.Add(stOneFile)    ' 取得したファイルをリストに追加
        Next stOneFile

        ' ディレクトリ一覧を取得してループ
        For Each stOneDir In System.IO.Directory.GetDirectories(stRootPath)
            ' サブルーチンコールして再帰呼び出し
            stFiles = GetFilesMostDeep(stOneDir, stPattern)
            If stFiles IsNot Nothing Then
                output.AddRange(stFiles)    ' 取得したファイルをリストに追加
            End If
        Next stOneDir

        ' With no matches Count is 0, so the upper bound is -1 and the result is an empty array,
        ' not Nothing.
        ReDim stAllFiles(output.Count - 1)
        output.CopyTo(stAllFiles, 0)
        Return stAllFiles
    End Function

End Module
