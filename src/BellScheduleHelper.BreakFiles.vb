' Builds the choice lists of three toolbar combo boxes on the main form (weekday, time slot and
' playback folder), and works out which folder of audio files to play for a break slot.
' HsAddKxTool fills all three lists and takes its folder choices from a fixed folder on the last
' fixed drive. HsAddUerSeletFoler replaces only the folder list with the subfolders of a folder
' the user picks, and falls back to HsAddKxTool on error. HsAddKxPlayFile looks the slot up in a
' random-access record file named by the KxFleName setting, then loads up to 100 audio paths,
' filtered by IsAudioFile, into the shared szKxPlay array and szPlayNum.
Imports System.IO

Partial Module BellScheduleHelper
    Public Sub HsAddKxTool()
        On Error GoTo jxerr
        Dim i As Integer = 0
        ' The three lists are cleared together, and only when the weekday list already has items,
        ' so a repeat call rebuilds the lists rather than appending to them.
        If VbfrmXYBYMain.ToolS2Week.Items.Count > 0 Then
            VbfrmXYBYMain.ToolS2Week.Items.Clear()
            VbfrmXYBYMain.ToolS2ShiJianDun.Items.Clear()
            VbfrmXYBYMain.ToolS2Folder.Items.Clear()
        End If

        VbfrmXYBYMain.ToolS2Week.Items.Add("请选择")
        VbfrmXYBYMain.ToolS2Week.Items.Add("每天")
        ' The seven weekday entries follow the placeholder and the every-day entry, and each label
        ' comes from ConvertWeekdayLabel.
        For i = 1 To 7
            VbfrmXYBYMain.ToolS2Week.Items.Add("星期" & ConvertWeekdayLabel(i))
        Next
        VbfrmXYBYMain.ToolS2Week.Text = "请选择"


        VbfrmXYBYMain.ToolS2ShiJianDun.Items.Add("请选择")
        ' Each slot entry starts with a single digit from 0 to 6.
        VbfrmXYBYMain.ToolS2ShiJianDun.Items.Add("0全时间（约7：30-18：00）")
        VbfrmXYBYMain.ToolS2ShiJianDun.Items.Add("1上午课前（约7：30-8：10）")
        VbfrmXYBYMain.ToolS2ShiJianDun.Items.Add("2上午课间（约8：10-11：40）")
        VbfrmXYBYMain.ToolS2ShiJianDun.Items.Add("3中午时间（约11：40-12：10）")
        VbfrmXYBYMain.ToolS2ShiJianDun.Items.Add("4下午课前（约14：10-14：30）")
        VbfrmXYBYMain.ToolS2ShiJianDun.Items.Add("5下午课间（约14：30-17：00）")
        VbfrmXYBYMain.ToolS2ShiJianDun.Items.Add("6课外活动（约17：00-18：00）")
        VbfrmXYBYMain.ToolS2ShiJianDun.Text = "请选择"

        VbfrmXYBYMain.ToolS2Folder.Items.Add("请选择")


        Dim mDriveInfo As DriveInfo() = DriveInfo.GetDrives
        Dim zxDriveX As Integer = 0
        For i = 0 To mDriveInfo.Length - 1
            If mDriveInfo(i).DriveType = DriveType.Fixed Then
                zxDriveX = i + 1
            End If
        Next
        ' zxDriveX is the 1-based index of the last fixed drive, the one HsKongXianFolder copies
        ' to. With no fixed drive the index is −1, which raises and ends the sub at jxerr with the
        ' lists only partly filled.
        If My.Computer.FileSystem.DirectoryExists(mDriveInfo(zxDriveX - 1).Name & "课间播放\") = True Then
            Dim rInfo As New DirectoryInfo(mDriveInfo(zxDriveX - 1).Name & "课间播放\")
            Dim di As DirectoryInfo

            For Each di In rInfo.GetDirectories
                VbfrmXYBYMain.ToolS2Folder.Items.Add(di.FullName & "\")
            Next

            ' This last entry is a command item placed after the subfolders, and
            ' HsAddUerSeletFoler does not add it back.
            VbfrmXYBYMain.ToolS2Folder.Items.Add("选择播放文件夹")
            VbfrmXYBYMain.ToolS2Folder.Text = "请选择"
        Else
            ' When the folder is missing, HsKongXianFolder runs first and the same path is then
            ' listed; if the path still does not exist, GetDirectories raises and the sub ends at
            ' jxerr.
            HsKongXianFolder()

            Dim rInfo As New DirectoryInfo(mDriveInfo(zxDriveX - 1).Name & "课间播放\")
            Dim di As DirectoryInfo

            For Each di In rInfo.GetDirectories
                VbfrmXYBYMain.ToolS2Folder.Items.Add(di.FullName & "\")
            Next

            VbfrmXYBYMain.ToolS2Folder.Items.Add("选择播放文件夹")
            VbfrmXYBYMain.ToolS2Folder.Text = "请选择"
        End If

jxerr:
    End Sub

    Public Sub HsAddUerSeletFoler()
        On Error GoTo jxerr
        Dim mFileDialog As New FolderBrowserDialog
        Dim Dsd As DialogResult = mFileDialog.ShowDialog

        ' Cancelling leaves the current folder list as it was.
        If Dsd <> System.Windows.Forms.DialogResult.OK Then Return

        VbfrmXYBYMain.ToolS2Folder.Items.Clear()
        VbfrmXYBYMain.ToolS2Folder.Items.Add("请选择")
        ' Only the subfolders of the chosen path are listed, not the path itself.
        If My.Computer.FileSystem.DirectoryExists(mFileDialog.SelectedPath & "\") = True Then
            Dim rInfo As New DirectoryInfo(mFileDialog.SelectedPath & "\")
            Dim di As DirectoryInfo

            For Each di In rInfo.GetDirectories
                VbfrmXYBYMain.ToolS2Folder.Items.Add(di.FullName & "\")
            Next

        End If
        VbfrmXYBYMain.ToolS2Folder.Text = "请选择"

        Return
jxerr:
        ' Any failure rebuilds all three lists from the default folder.
        HsAddKxTool()
    End Sub

    Public Sub HsAddKxPlayFile(KxShiDuan As Integer)
        On Error GoTo jxerr

        If HsGetvbProSet("KxFleName") = "" Then Return
        Dim vbfle As String = HsGetvbProSet("KxFleName")

        Dim StrIngMusic As String = ""
        ' FileClose with no argument closes every file opened through FileOpen, so no handle left
        ' open by an earlier run stays in the way.
        FileClose()

        Dim FileNo As Integer = FreeFile()
        Dim RecNum As Integer = 1
        Dim theRecord As VbModDimBuFen.FleHead
        theRecord = New VbModDimBuFen.FleHead
        FileOpen(FileNo, vbfle, OpenMode.Random)
        RecNum = 1
        ' Four passes over the file go from the most to the least specific, and the first match
        ' jumps to swer, where the file is closed. This pass joins Time and Name as text, so Time
        ' 3 and Name 2 give "32" and match KxShiDuan 32. A field that is not numeric makes CInt
        ' raise, and the method ends at jxerr.
        Do Until EOF(FileNo)
            FileGet(FileNo, theRecord, RecNum)
            If CInt(theRecord.Time & theRecord.Name) = KxShiDuan Then
                StrIngMusic = Trim(theRecord.Mpath)
                GoTo swer
            End If
            RecNum = RecNum + 1
        Loop
        FileClose()

        '第二步 每天的
        FileNo = FreeFile()
        FileOpen(FileNo, vbfle, OpenMode.Random)
        RecNum = 1
        Do Until EOF(FileNo)
            FileGet(FileNo, theRecord, RecNum)
            ' The second pass looks for a record with the current weekday (the first character of
            ' WeekNumber) and slot 0.
            If Left(WeekNumber, 1) = theRecord.Time And theRecord.Name = 0 Then
                StrIngMusic = Trim(theRecord.Mpath)
                GoTo swer
            End If
            RecNum = RecNum + 1
        Loop
        FileClose()


        FileNo = FreeFile()
        FileOpen(FileNo, vbfle, OpenMode.Random)
        RecNum = 1
        Do Until EOF(FileNo)
            FileGet(FileNo, theRecord, RecNum)
            ' The third pass looks for an every-day record (Time 0) with the same slot digit, so a
            ' KxShiDuan of 32 matches Time 0 and Name 2.
            If theRecord.Time = 0 And theRecord.Name = Right(KxShiDuan, 1) Then
                StrIngMusic = Trim(theRecord.Mpath)
                GoTo swer
            End If
            RecNum = RecNum + 1
        Loop
        FileClose()

        FileNo = FreeFile()
        FileOpen(FileNo, vbfle, OpenMode.Random)
        RecNum = 1
        Do Until EOF(FileNo)
            FileGet(FileNo, theRecord, RecNum)
            ' This is the last fallback, the record with Time 0 and Name 0. If it is absent,
            ' StrIngMusic stays empty and nothing is loaded.
            If theRecord.Time = 0 And theRecord.Name = 0 Then
                StrIngMusic = Trim(theRecord.Mpath)
                Exit Do
            End If
            RecNum = RecNum + 1
        Loop

        '读取播放文件

swer:

        FileClose()



        ' All 100 slots are blanked before loading, so no entries from an earlier slot remain.
        For RecNum = 0 To 99
            szKxPlay(RecNum) = ""
        Next


        RecNum = 0
        If StrIngMusic = "" Then Return
        ' The method ends here if the folder is missing or holds no files at any depth.
        If (My.Computer.FileSystem.DirectoryExists(StrIngMusic) AndAlso Directory.GetFiles(StrIngMusic, "*.*", SearchOption.AllDirectories).Length > 0) = False Then Return
        For Each foundMusicFile As String In My.Computer.FileSystem.GetFiles(StrIngMusic, FileIO.SearchOption.SearchAllSubDirectories, "*.*")

            ' The extension is taken without its dot and lowercased, so "a.MP3" is checked as
            ' "mp3".
            If IsAudioFile(LCase(Mid(Path.GetExtension(foundMusicFile), 2))) Then
                szKxPlay(RecNum) = Trim(foundMusicFile)
                ' szPlayNum holds the index of the last filled slot, which is one less than the
                ' count loaded.
                szPlayNum = RecNum
                RecNum = RecNum + 1
            End If
            ' Loading stops after the 100th match, at index 99, the last slot cleared above.
            If RecNum > 99 Then Exit For
        Next

        Return
jxerr:
        ResetKxSlots()
    End Sub

    ''' <summary>
    ''' Returns 1 for an extension in the list and 0 otherwise. The match is exact and
    ''' case-sensitive, so callers pass the extension lowercased and without its dot.
    ''' </summary>
    Public Function IsAudioFile(vbStrfle As String) As Integer
        Select Case vbStrfle
            Case "wma"
                Return 1
            Case "wax"
                Return 1
            Case "asf"
                Return 1
            Case "asx"
                Return 1
            Case "wpl"
                Return 1
            Case "wmx"
                Return 1
            Case "wmd"
                Return 1
            Case "wmz"
                Return 1
            Case "cda"
                Return 1
            Case "mp3"
                Return 1
            Case "m3u"
                Return 1

            Case "wav"
                Return 1
            Case "mid"
                Return 1
            Case "midi"
                Return 1
            Case "rmi"
                Return 1
            Case "aif"
                Return 1
            Case "aifc"
                Return 1
            Case "aiff"
                Return 1
            Case "au"
                Return 1
            Case "snd"
                Return 1
            Case Else
                Return 0
        End Select
    End Function

End Module
