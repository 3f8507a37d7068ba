' Works out kjPlayIs as an HHMM value: half an hour after a schedule time, raised to the largest
' time found in the KxFleName file; it is 0 with no file setting or empty schedule, and 2359 on
' any error.
Partial Module BellScheduleHelper
    Public Sub HsSetkjPlayIs() '置快键播木位
        On Error GoTo e
        Dim kjMid As String
        Dim playIs As Integer = 0

        If HsGetvbProSet("KxFleName") = "" Then kjPlayIs = 0 : Exit Sub
        If szTimer(0) = 0 Then
            kjPlayIs = 0 : Exit Sub
        Else

            ' Counting down means the lowest matching n is the one that sticks, so StarTTime and
            ' playIs come from the earliest pair.
            For n As Integer = 99 To 1 Step -1
                If szTimer(n) > 1635 And szTimer(n - 1) < 1800 Then
                    StarTTime = szTimer(n - 1)
                    Dim k1 As Integer = szTimer(n - 1) \ 100
                    ' Adds 30 minutes with carry: 1745 gives 17 and 75, then 18 and 15, so 1815; a
                    ' minute of 5 is padded to 1805.
                    Dim k2 As Integer = CInt(Right(szTimer(n - 1), 2) + 30)
                    k1 = k1 + k2 \ 60 : k2 = k2 Mod 60
                    If k2 > 9 Then
                        playIs = CInt(k1 & k2)
                    ElseIf k2 <= 9 Then
                        playIs = CInt(k1 & "0" & k2)

                    End If
                End If
            Next

            kjMid = HsGetvbProSet("KxFleName")
            ' With no arguments this closes every file opened with FileOpen.
            FileClose()
            Dim iFle As Integer = FreeFile()
            Dim tFle As FleHead = Nothing
            FileOpen(iFle, kjMid, OpenMode.Random)
            Dim itm As Integer = 1
            While (Not EOF(iFle))
                FileGet(iFle, tFle, itm)
                If (Len(Trim(tFle.Name)) = 8) Then
                    ' Only eight-character names count, and their last four characters are read as
                    ' HHMM.
                    If CInt(Right(tFle.Name, 4)) > playIs Then playIs = CInt(Right(tFle.Name, 4))
                End If
                itm += 1
            End While
            FileClose()
            kjPlayIs = playIs
            Exit Sub
        End If
e:
        kjPlayIs = 2359
    End Sub


End Module
