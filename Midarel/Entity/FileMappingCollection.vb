' Turns a folder or a file path into report mapping entries. SetFileMapping appends one entry per
' file found. GetFileMapping returns the first entry whose Path ends the file's directory and
' whose SearchPattern, either "*" or a regular expression, fits the file name.
Imports System.Text.RegularExpressions

Namespace Entity


    ''' <summary>
    ''' 各種レポートファイルのマッピングコレクション
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FileMappingCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of FileMappingEntity)
        Implements ICloneable


#Region "メソッド"

        ''' <summary>
        ''' レポート出力フォルダからレポートファイルのマッピングを行う
        ''' </summary>
        ''' <param name="folder">フォルダパス</param>
        ''' <remarks></remarks>
        Public Sub SetFileMapping(ByVal folder As String)

            Dim r As New System.IO.DirectoryInfo(folder)
            Dim reportFile As FileMappingEntity
            Dim reportFileName As String

            ' Only files directly in the folder are listed. Entries are appended to what is
            ' already there, so a second call adds duplicates.
            For Each fi As System.IO.FileInfo In r.GetFiles("*.*")

                reportFile = New FileMappingEntity
                reportFile.Path = fi.FullName
                reportFileName = System.IO.Path.GetFileName(reportFile.Path)

                ' Only the first letter decides, in either case: Mreport.csv becomes Monthly and
                ' dreport.csv becomes Daily.
                If String.Equals(reportFileName.Substring(0, 1), "M", StringComparison.InvariantCultureIgnoreCase) Then
                    reportFile.ReportType = ReportType.Monthly
                Else
                    reportFile.ReportType = ReportType.Daily
                End If

                Me.Add(reportFile)

            Next

        End Sub


        ''' <summary>
        ''' レポートファイルマッピングコレクションより該当するエンティティを返す
        ''' </summary>
        ''' <param name="path">パス</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetFileMapping(ByVal path As String) As FileMappingEntity

            ' Static in an instance method gives one cache per collection that is kept across
            ' calls, so each pattern is compiled only once.
            Static regexCache As New Dictionary(Of String, Regex)

            ' A trailing separator is dropped so that the last segment is read as the file name.
            If path.EndsWith(System.IO.Path.DirectorySeparatorChar) Then
                path = path.Substring(0, path.Length - 1)
            End If

            Dim fileMapping As FileMappingEntity = Nothing

            For Each cur As FileMappingEntity In Me

                ' The test ignores case, so an entry Path of Daily fits reports\Daily. An empty
                ' Path fits every directory.
                If Not System.IO.Path.GetDirectoryName(path).EndsWith(cur.Path, StringComparison.InvariantCultureIgnoreCase) Then
                    Continue For
                End If

                '拡張子が無指定の場合(すべてのファイル)
                If String.Equals(cur.SearchPattern, "*") Then
                    fileMapping = cur
                    Exit For
                End If

                Dim rex As Regex = Nothing

                If Not regexCache.TryGetValue(cur.SearchPattern, rex) Then
                    rex = New Regex(cur.SearchPattern, RegexOptions.IgnoreCase Or RegexOptions.Compiled)
                    regexCache.Add(cur.SearchPattern, rex)
                End If

                ' IsMatch is not anchored, so the pattern csv also fits a.csv.bak.
                If rex.IsMatch(System.IO.Path.GetFileName(path)) Then
                    fileMapping = cur
                    Exit For
                End If

            Next

            ' Returns Nothing when no entry fits.
            Return fileMapping

        End Function


        ''' <summary>
        ''' 複製
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shadows Function Clone() As FileMappingCollection
            Return DirectCast(CloneableClone(), FileMappingCollection)
        End Function


        ''' <summary>
        ''' 自身の複製を返します。
        ''' </summary>
        ''' <returns>自身の複製</returns>
        ''' <remarks></remarks>
        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            Dim copy As New FileMappingCollection
            For Each mapping As FileMappingEntity In Me
                ' Each entry is copied through FileMappingEntity.Clone, and the order is kept.
                copy.Add(mapping.Clone)
            Next
            Return copy
        End Function

#End Region


    End Class


End Namespace
