' Moves temporary files from working folders into archive subfolders, replacing an older archived
' copy only when a new source exists. MoveFileToArchive handles one file from GuestImageFolder and
' reports through IsTransactionMoved. ArchiveVersionedFiles moves a .TMP and .ODB pair from
' CardScannerFolder into PictureFolder's TMP folder and reports through IsCodeEnabled. Both return
' a destination path whether or not anything moved, and an empty string when an exception occurs.
Imports System.IO

Friend Module FileArchiver
    ' Whether the last MoveFileToArchive found a source file to move.
    Public IsTransactionMoved As Boolean

    ''' <summary>
    ''' Moves GuestImageFolder &amp; trxFile &amp; ".tmp" into GuestImageFolder\tmp, e.g. trxFile "A1" gives
    ''' tmp\A1.tmp. The destination path is returned even when no source existed; IsTransactionMoved
    ''' tells which.
    ''' </summary>
    Public Function MoveFileToArchive(ByVal trxFile As String) As String
        Try

            Dim desFile As String = GuestImageFolder & "\tmp"

            If Not Directory.Exists(desFile) Then
                Directory.CreateDirectory(desFile)
            End If

            desFile &= "\"
            Dim desFileName As String = ""

            desFileName = trxFile & ".tmp"
            desFile += desFileName


            ' File.Move throws if the destination exists, so an older archive copy is removed
            ' first when a source exists to replace it.
            If File.Exists(desFile) AndAlso File.Exists(GuestImageFolder & trxFile & ".tmp") Then
                File.Delete(desFile)
            End If
            Dim srcFile As String = GuestImageFolder & trxFile & ".tmp"

            If File.Exists(srcFile) Then
                File.Move(srcFile, desFile)
                IsTransactionMoved = True
            Else
                IsTransactionMoved = False
            End If

            Return desFile

        Catch ex As Exception
            ' An exception before the move leaves IsTransactionMoved at its previous value, so
            ' callers should check for the empty return first.
            HandleError("Resources->" & ex.Source, ex.Message, "")
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Moves the scanner files for set_nNum into PictureFolder &amp; "TMP" under new names.
    ''' Example: set_nNum "100", set_cFileNo "2" and type "BH" give 100-2-RVW-BH-REPORT.TMP and
    ''' .ODB. A type other than BH or WS leaves both names empty, so the paths end at the folder
    ''' itself. Only the .TMP path is returned, even when only the .ODB moved, and the numeric line
    ''' labels let Erl() report where an error occurred.
    ''' </summary>
    Public Function ArchiveVersionedFiles(ByVal set_nNum As String, ByVal set_cType As String, ByVal set_cFileNo As String) As String

        Dim ODBFile As String
        Dim srcFile As String
1:
        Try
            ' IsCodeEnabled starts False and becomes True if either the .TMP or the .ODB file is
            ' moved.
            IsCodeEnabled = False
2:          Dim cDest As String = PictureFolder & "TMP"
3:          If Not Directory.Exists(cDest) Then
4:              Directory.CreateDirectory(cDest)
5:
            End If
6:          cDest &= "\"
7:          Dim desFileName As String = ""
8:          ODBFile = ""
9:          If set_cType = "BH" Then
10:             desFileName = set_nNum & "-" & set_cFileNo & "-RVW-BH-REPORT.TMP"
11:             ODBFile = set_nNum & "-" & set_cFileNo & "-RVW-BH-REPORT.ODB"
12:
            ElseIf set_cType = "WS" Then
13:             desFileName = set_nNum & "-" & set_cFileNo & "-RVW-WS-REPORT.TMP"
14:             ODBFile = set_nNum & "-" & set_cFileNo & "-RVW-WS-REPORT.ODB"
15:
            End If
16:         desFileName = cDest & desFileName
17:         ODBFile = cDest & ODBFile
18:         If File.Exists(desFileName) AndAlso (File.Exists(CardScannerFolder & set_nNum & ".TMP") OrElse File.Exists(CardScannerFolder & set_nNum & "-1.TMP")) Then
                ' The archived .TMP is replaced only when a source exists in one of its two forms,
                ' so an old copy survives a call with nothing new.
                File.Delete(desFileName)
            End If
19:         srcFile = CardScannerFolder & set_nNum & ".TMP"
20:         If File.Exists(srcFile) Then
21:             File.Move(srcFile, desFileName)
22:             IsCodeEnabled = True
23:
            Else
24:             srcFile = CardScannerFolder & set_nNum & "-1.TMP"
25:             If File.Exists(srcFile) Then
26:                 File.Move(srcFile, desFileName)
27:                 IsCodeEnabled = True
28:
                End If
29:
            End If
30:         srcFile = CardScannerFolder & set_nNum & ".ODB"
            ' For both extensions the plain set_nNum name is tried before set_nNum-1. Only one
            ' source is moved, and the other stays in CardScannerFolder.
            If File.Exists(ODBFile) AndAlso (File.Exists(srcFile) OrElse File.Exists(CardScannerFolder & set_nNum & "-1.ODB")) Then
                File.Delete(ODBFile)
            End If
31:         If File.Exists(srcFile) Then
32:             File.Move(srcFile, ODBFile)
33:             IsCodeEnabled = True
34:
            Else
35:             srcFile = CardScannerFolder & set_nNum & "-1.ODB"
36:             If File.Exists(srcFile) Then
37:                 File.Move(srcFile, ODBFile)
38:                 IsCodeEnabled = True
39:
                End If
40:
            End If
41:         Return desFileName
42:
        Catch ex As Exception
43:         HandleError("Resources->" & ex.Source, ex.Message, "LineErr:" & Erl())
44:         Return ""
45:
        End Try
    End Function
End Module
