' Chooses a music window for the current break as two HHMM integers, StarTTime and EndKxTime, from
' the current time NowTimeed and the timetable arrays szTimer and szName. HsAddKxPlay first asks
' HsUerSetKjPlayTime, which reads the user's slot records from a random-access file and, on a
' match, sets the window itself and fills szKxPlay with the audio files in the slot's folder.
' Otherwise HsAddKxPlay tests fixed time bands in order, builds the window from nearby timetable
' rows, and calls HsAddKxPlayFile with a code made of WeekNumber's first character and a band
' digit. HsCopyDir copies a folder tree.
Imports System.IO
Imports WMPLib
Partial Module BellScheduleHelper
    '添加音乐到表. 
    Public Sub HsAddKxPlay()
        ' Any runtime error, such as an index N+1 or N+2 past the arrays or a CInt on bad text,
        ' jumps to L1, which clears both window times.
        On Error GoTo L1
        ' A zero first time means there is no timetable to work from.
        If szTimer(0) = 0 Then Exit Sub '表错误.退出

        ' Only a return of 1 (a user slot found, and its files loaded if its folder has any) skips
        ' the timetable; 0 (no slot near) and 2 (file error, slots reset) fall through.
        If HsUerSetKjPlayTime() = 1 Then Exit Sub
        '检查是否添加开学放歌

        Dim N% = 0

        '第1节课 0~1
        If NowTimeed >= 700 And NowTimeed < 835 Then
            ' The meal row's own time starts the window. The next row's time ends it, but only if
            ' the gap is large enough.
            For N = 0 To 99
                If InStr(szName(N), "饭") > 0 And szTimer(N) < 835 Then
                    StarTTime = szTimer(N)
                    ' The times are HHMM integers, so this is not a gap in minutes across an hour:
                    ' 755 to 805 gives 50, while 730 to 745 gives 15.
                    If szTimer(N + 1) - szTimer(N) > 11 Then
                        EndKxTime = szTimer(N + 1)
                        ' The code joins the weekday digit and the band digit, so a WeekNumber
                        ' starting with 3 gives 31.
                        HsAddKxPlayFile(CInt(Left(WeekNumber, 1) & "1"))
                        Exit Sub
                    Else
                        ' A short gap skips the self-study search and jumps to the fallback,
                        ' keeping the StarTTime just set.
                        GoTo L0
                    End If
                End If
            Next
            '没有饭点 找 自习课
            For N = 0 To 99
                ' For a self-study row, the window starts at the following row's time and ends at
                ' the row after that.
                If InStr(szName(N), "自") > 0 And szTimer(N) < 835 Then
                    StarTTime = szTimer(N + 1)
                    If szTimer(N + 2) - szTimer(N + 1) > 11 Then
                        EndKxTime = szTimer(N + 2)
                        HsAddKxPlayFile(CInt(Left(WeekNumber, 1) & "1"))
                        Exit Sub
                    Else
                        ' A short gap leaves StarTTime set from this row and falls through to the
                        ' fallback below.
                        Exit For
                    End If
                End If
            Next
L0:
            '没得自习课 找811
            For N = 0 To 99
                ' The first time in 800..834 becomes the end. With no usable start, for example
                ' StarTTime 0 and a row at 811, the window becomes 730 to 811.
                If szTimer(N) >= 800 And szTimer(N) < 835 Then
                    EndKxTime = szTimer(N) '811
                    If (StarTTime = 0) Or StarTTime > EndKxTime Then
                        StarTTime = 730
                    End If
                    HsAddKxPlayFile(CInt(Left(WeekNumber, 1) & "1"))
                    Exit Sub
                End If
            Next
            '<<< 第1节课
        End If


        '第2 节课 2~3
        If NowTimeed >= 835 And NowTimeed < 910 Then
            ' InStr is a substring test, so the first row from index 1 whose name contains either
            ' character wins. The two rows after it give the window.
            For N = 1 To 99
                If InStr(szName(N), "一") > 0 Or InStr(szName(N), "1") > 0 Then
                    StarTTime = szTimer(N + 1)
                    EndKxTime = szTimer(N + 2)
                    HsAddKxPlayFile(CInt(Left(WeekNumber, 1) & "2"))
                    Exit Sub
                End If
            Next

        End If '<<< 第2 节课

        '第3节课
        If NowTimeed >= 910 And NowTimeed < 1020 Then
            ' If no row matches here, StarTTime keeps whatever value it already had.
            For N = 1 To 99
                If InStr(szName(N), "二") > 0 Or InStr(szName(N), "2") > 0 Then
                    StarTTime = szTimer(N + 1)
                    Exit For
                End If
            Next
            ' The end here is the matching row's own time, not the time of a later row.
            For N = 1 To 99
                If InStr(szName(N), "三") > 0 Or InStr(szName(N), "3") > 0 Then
                    EndKxTime = szTimer(N)
                    HsAddKxPlayFile(CInt(Left(WeekNumber, 1) & "2"))
                    Exit Sub
                End If
            Next
            '<<< 第3节课
        End If
        '第4节课
        If NowTimeed >= 1020 And NowTimeed < 1100 Then '第4节课
            ' This band uses the same two-rows-after pattern as the second band.
            For N = 1 To 99
                If InStr(szName(N), "三") > 0 Or InStr(szName(N), "3") > 0 Then
                    StarTTime = szTimer(N + 1)
                    EndKxTime = szTimer(N + 2)
                    HsAddKxPlayFile(CInt(Left(WeekNumber, 1) & "2"))
                    Exit Sub
                End If
            Next
            '<<<第4节课
        End If
        '第5节课 0~3
        If NowTimeed >= 1100 And NowTimeed < 1215 Then
            ' The first time in 1135..1214 starts the window, and the end is that time plus 20
            ' minutes.
            For N = 1 To 99
                If szTimer(N) >= 1135 And szTimer(N) < 1215 Then
                    StarTTime = szTimer(N)

                    '时间换算  设置同学们延时
                    Dim nMinu%, nSec%
                    ' For a four-digit time, Left gives the hour. nSec holds minutes: 1150 gives
                    ' 50+20=70, so 12 hours and 10 minutes, which is 1210.
                    nMinu = CInt(Left(szTimer(N), 2))
                    nSec = CDbl(Right(szTimer(N), 2)) + 20 '设置 延时 分钟
                    nMinu = nMinu + nSec \ 60
                    nSec = nSec Mod 60

                    ' The minute is zero-padded, so hour 12 with minute 0 becomes 1200 and not
                    ' 120.
                    If nSec > 9 Then
                        EndKxTime = CInt(CStr(nMinu) & CStr(nSec))
                    Else
                        EndKxTime = CInt(CStr(nMinu) & "0" & CStr(nSec))
                    End If
                    HsAddKxPlayFile(CInt(Left(WeekNumber, 1) & "3"))
                    Exit Sub
                End If
            Next
            '故障1 时间为空
        End If
        '<<< 第5节课

        '第6节课
        If NowTimeed >= 1408 And NowTimeed < 1435 Then
            ' The gap test uses row N+1 measured from the fixed 1411, while the end uses row N.
            ' When the test passes, the window starts at 1410.
            For N = 0 To 99
                If szTimer(N) > 1411 Then
                    If szTimer(N + 1) - 1411 > 12 Then
                        EndKxTime = szTimer(N)
                        StarTTime = 1410
                        HsAddKxPlayFile(CInt(Left(WeekNumber, 1) & "4"))
                        Exit Sub
                    Else ''补15分钟课
                        ' Both times are zeroed and no playback call is made for this band.
                        EndKxTime = 0
                        StarTTime = 0
                        Exit Sub
                    End If
                End If
            Next
        End If
        '<<<第6节课

        '第8节课
        If NowTimeed >= 1435 And NowTimeed < 1510 Then
            ' This has the same shape as the third band, keyed on the fifth and sixth row names.
            For N = 1 To 99
                If InStr(szName(N), "五") > 0 Or InStr(szName(N), "5") > 0 Then
                    StarTTime = szTimer(N + 1)
                    Exit For
                End If
            Next
            For N = 1 To 99
                If InStr(szName(N), "六") > 0 Or InStr(szName(N), "6") > 0 Then
                    EndKxTime = szTimer(N)
                    HsAddKxPlayFile(CInt(Left(WeekNumber, 1) & "5"))
                    Exit Sub
                End If
            Next
        End If
        '第9节课
        If NowTimeed >= 1510 And NowTimeed < 1645 Then
            For N = 1 To 99
                If InStr(szName(N), "六") > 0 Or InStr(szName(N), "6") > 0 Then
                    StarTTime = szTimer(N + 1)
                    Exit For
                End If
            Next

            ' If row N+2 has a nonzero time, it ends the window with code 5. Otherwise the end is
            ' row N+1 plus 30 minutes, with code 6.
            For N = 1 To 99
                If InStr(szName(N), "六") > 0 Or InStr(szName(N), "6") > 0 Then
                    If szTimer(N + 2) <> 0 Then
                        EndKxTime = szTimer(N + 2)
                    Else '时间换算  设置同学们延时
                        Dim nMinu%, nSec%
                        ' Worked example: 1620 gives 20+30=50, which is 1650. 1640 gives 70, which
                        ' rolls over to 1710.
                        nMinu = CInt(Left(szTimer(N + 1), 2))
                        nSec = CDbl(Right(szTimer(N + 1), 2)) + 30 '设置 延时 分钟
                        nMinu = nMinu + nSec \ 60
                        nSec = nSec Mod 60
                        If nSec > 9 Then
                            EndKxTime = CInt(CStr(nMinu) & CStr(nSec))
                        Else
                            EndKxTime = CInt(CStr(nMinu) & "0" & CStr(nSec))
                        End If
                        HsAddKxPlayFile(CInt(Left(WeekNumber, 1) & "6"))
                        Exit Sub
                    End If
                    HsAddKxPlayFile(CInt(Left(WeekNumber, 1) & "5"))
                    Exit Sub
                End If
            Next
        End If
        If NowTimeed >= 1645 And NowTimeed < 1800 Then '第10节课另排。
            ' The first time strictly between 1645 and 1800 starts the window, and the end is that
            ' time plus 30 minutes.
            For N = 0 To 99
                If szTimer(N) > 1645 And szTimer(N) < 1800 Then
                    StarTTime = szTimer(N)
                    '时间换算  设置同学们延时
                    Dim nMinu%, nSec%
                    nMinu = CInt(Left(szTimer(N), 2))
                    nSec = CDbl(Right(szTimer(N), 2)) + 30 '设置 延时 分钟
                    nMinu = nMinu + nSec \ 60
                    nSec = nSec Mod 60
                    If nSec > 9 Then
                        EndKxTime = CInt(CStr(nMinu) & CStr(nSec))
                    Else
                        EndKxTime = CInt(CStr(nMinu) & "0" & CStr(nSec))
                    End If
                    HsAddKxPlayFile(CInt(Left(WeekNumber, 1) & "6"))
                    Exit Sub
                End If
                ' A row with a zero time and an empty szPath is taken as the end of the table.
                If szTimer(N) = 0 And szPath(N) = "" Then Exit For '没有了
            Next
            '没有1650 16 45 补放饭点

            For N = 99 To 0 Step -1
                If InStr(szName(N), "饭") <> 0 Then
                    StarTTime = szTimer(N - 1)
                    EndKxTime = 1750
                    HsAddKxPlayFile(CInt(Left(WeekNumber, 1) & "6"))
                    Exit Sub
                End If
            Next
            '没有饭点找第15节上或活动
            For N = 99 To 0 Step -1
                ' The last activity row starts the window, which ends at 1750.
                If InStr(szName(N), "活动") <> 0 Then
                    StarTTime = szTimer(N)
                    EndKxTime = 1750
                    HsAddKxPlayFile(CInt(Left(WeekNumber, 1) & "6"))
                    Exit Sub
                End If
            Next
        End If
        ' This keeps the normal exit paths from reaching L1, which would clear the window.
        Exit Sub
L1:
        StarTTime = 0
        EndKxTime = 0
    End Sub

    '当 起放时间 距离 开学放歌时间 10分钟 时以学生自定义为准
    Public Function HsUerSetKjPlayTime() As Integer
        ' Any error, such as a missing file or a non-numeric field, goes to L1. That resets the
        ' slots and returns 2.
        On Error GoTo L1
        Dim tfilename As String = HsGetvbProSet("KxFleName")
        Dim smpath As String = ""
        ' FileClose with no arguments closes every file opened through the VB file functions
        ' before a free number is taken.
        FileClose()
        Dim fn As Integer = FreeFile()
        Dim n As Integer = 1, fhead As New FleHead

        ' Records are read as FleHead structures, numbered from 1.
        FileOpen(fn, tfilename, OpenMode.Random)
        n = 1

        Do Until EOF(fn)
            FileGet(fn, fhead, n) '文件获取
            n = n + 1
            With fhead
                ' A record applies when its Time field equals the weekday digit or is numerically
                ' 0. A non-numeric Time makes CInt raise, which leads to L1.
                If Trim(.Time) = Left(WeekNumber, 1) Then
                    ' Name must hold two four-digit HHMM times, start then end, such as 09501010.
                    If Len(Trim(.Name)) = 8 Then
                        ' A slot is matched when its start is less than 10 minutes ahead, or when
                        ' the current time lies strictly inside it.
                        If NowTimeed < CInt(Left(.Name, 4)) And CInt(Left(.Name, 2)) * 60 + CInt(Mid(.Name, 3, 2)) - ((NowTimeed \ 100) * 60 + NowTimeed Mod 100) < 10 Then
                            ' At NowTimeed 945, a slot 09501010 gives 590-585=5 minutes ahead, so
                            ' the window is 950 to 1010.
                            StarTTime = CInt(Left(.Name, 4))
                            EndKxTime = CInt(Right(.Name, 4))
                            smpath = Trim(.Mpath)
                            GoTo L0
                        ElseIf NowTimeed > CInt(Left(.Name, 4)) And NowTimeed < CInt(Right(.Name, 4)) Then
                            StarTTime = CInt(Left(.Name, 4))
                            EndKxTime = CInt(Right(.Name, 4))
                            smpath = Trim(.Mpath)
                            GoTo L0
                        End If
                    End If
                ElseIf CInt(Trim(.Time)) = 0 Then
                    If Len(Trim(.Name)) = 8 Then
                        If NowTimeed < CInt(Left(.Name, 4)) And CInt(Left(.Name, 2)) * 60 + CInt(Mid(.Name, 3, 2)) - ((NowTimeed \ 100) * 60 + NowTimeed Mod 100) < 10 Then
                            StarTTime = CInt(Left(.Name, 4))
                            EndKxTime = CInt(Right(.Name, 4))
                            smpath = Trim(.Mpath)
                            GoTo L0
                        ElseIf NowTimeed > CInt(Left(.Name, 4)) And NowTimeed < CInt(Right(.Name, 4)) Then
                            StarTTime = CInt(Left(.Name, 4))
                            EndKxTime = CInt(Right(.Name, 4))
                            smpath = Trim(.Mpath)
                            GoTo L0
                        End If
                    End If
                End If

            End With
        Loop
        ' No record matched, so the timetable logic in HsAddKxPlay runs instead.
        FileClose()
        Return 0
L0:

        FileClose()

        ' The playlist is cleared before refilling, so entries from an earlier slot do not remain.
        For n = 0 To 99
            szKxPlay(n) = ""
        Next
        n = 0
        If smpath <> "" Then
            ' The folder must exist and hold at least one file at some depth.
            If My.Computer.FileSystem.DirectoryExists(smpath) AndAlso Directory.GetFiles(smpath, "*.*", SearchOption.AllDirectories).Length > 0 Then

                For Each foundFile As String In My.Computer.FileSystem.GetFiles(smpath, Microsoft.VisualBasic.FileIO.SearchOption.SearchAllSubDirectories, "*.*")
                    ' The extension is passed without its dot and in lower case.
                    If IsAudioFile(LCase(Mid(Path.GetExtension(foundFile), 2))) <> 0 Then
                        szKxPlay(n) = Trim(foundFile)
                        ' szPlayNum ends as the index of the last added file. If no audio file is
                        ' found, it keeps its earlier value.
                        szPlayNum = n
                        n = n + 1
                    End If
                    ' The list stops at 100 entries, matching indices 0 through 99.
                    If n > 99 Then Exit For
                Next
            End If

            ' This returns 1 even when no audio file was added. A matched slot with an empty Mpath
            ' falls to L1 and returns 2.
            Return 1
        End If
L1:     '文件错.
        '重建 文件
        ResetKxSlots()
        Return 2
    End Function

	'文件夹复制，可复制其下所有的文件夹和文件
	Public Sub HsCopyDir(StarPath As String, ToPath As String)
		Try
			' The trailing separator lets the names be joined by plain concatenation. An empty
			' ToPath raises here, and the Catch ends the copy.
			If ToPath(ToPath.Length - 1) <> Path.DirectorySeparatorChar Then
				ToPath = ToPath & Path.DirectorySeparatorChar
			End If

			'如果源文件夹不存在，则退出
			If Not Directory.Exists(StarPath) Then
				Return
			End If
			'如果目标路径不存在,则创建目标路径
			If Not Directory.Exists(ToPath) Then
				Directory.CreateDirectory(ToPath)
			End If

			' The entries include both files and subfolders, and each one is handled below.
			Dim fileList As String() = Directory.GetFileSystemEntries(StarPath)

			For Each entryPath In fileList
				' Subfolders are copied recursively under the same name. Files overwrite any
				' existing copy. An error anywhere stops the rest of the copy without being
				' reported.
				If Directory.Exists(entryPath) Then
					'如果是文件夹 则递归调用 复制
					HsCopyDir(entryPath, ToPath & Path.GetFileName(entryPath))
				Else
					'直接复制文件
					File.Copy(entryPath, ToPath & Path.GetFileName(entryPath), True)
				End If
			Next
		Catch ex As Exception

		End Try
	End Sub

End Module
