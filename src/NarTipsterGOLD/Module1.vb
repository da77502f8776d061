Option Explicit On
Option Strict On
Option Compare Text
Namespace NarTipsterGOLD
''' <summary>
''' Fetches a web page and breaks its HTML into the shared grid strMotoTxt: one row per table row
''' and one column per table cell, with the tags stripped. ReadWebBrowser and FunWebReadHtml both
''' leave the raw text in the shared strHtml and then call subHtmlChange, which reads strHtml and
''' rebuilds strMotoTxt. Callers read the cells after that call returns. FunWebReadHtml downloads
''' through FunWebRead, which sends every URL through F_siteUrl first.
''' </summary>
Module Module1
    Public Sub ReadWebBrowser(ByVal tarUrl As String)
        frm05WebBrowser.WebBrowser1.Navigate(tarUrl)
        ' There is no time limit here, so a page that never reaches Complete keeps this loop
        ' running.
        Do While frm05WebBrowser.WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            Application.DoEvents()			' <- イベントを他に譲らないとロックする
        Loop
        strHtml = frm05WebBrowser.WebBrowser1.DocumentText
        subHtmlChange()
    End Sub


    ''' <summary>
    ''' k counts failed downloads, meaning an empty result or the "err" marker from FunWebRead. The
    ''' loop stops after LonReTry + 1 failures, so LonReTry = 3 allows up to 4 tries. The function
    ''' returns False only when every try failed.
    ''' </summary>
    Public Function FunWebReadHtml(ByVal sUrl As String, ByVal LonReTry As Integer) As Boolean
        Dim k As Integer
        Dim kekka As Boolean
        Do
            strHtml = FunWebRead(sUrl)
            If strHtml = "err" Or strHtml = "" Then
                k = k + 1
                If k > LonReTry Then
                    Exit Do
                End If
            Else
                Exit Do
            End If
        Loop
        If k > LonReTry Then
            kekka = False
        Else
            kekka = True
        End If
        ' This runs even after a failure, so strMotoTxt is cleared and rebuilt from "" or "err",
        ' which contain no row tags and leave every row empty.
        subHtmlChange()
        Return kekka
    End Function
    ''' <summary>
    ''' Downloads the page as UTF-8 text from the address that F_siteUrl returns. Any error becomes
    ''' the string "err", which FunWebReadHtml counts as a failure.
    ''' </summary>
    Private Function FunWebRead(ByVal sUrl As String) As String
        Dim wc As System.Net.WebClient
        Dim strWrk As String
        On Error GoTo er01
        wc = New System.Net.WebClient
        wc.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
        strWrk = wc.DownloadString(F_siteUrl(sUrl))
        FunWebRead = strWrk
        wc.Dispose()
        Exit Function
er01:
        If Not IsNothing(wc) Then wc.Dispose()
        FunWebRead = "err"
    End Function

    ''' <summary>
    ''' The one place that the site setting is read: with NAR_SITE unset, the URL itself; set (for
    ''' example http://127.0.0.1:8089/), scheme://host/path?query is fetched as NAR_SITE & host/path?query.
    ''' </summary>
    Public Function F_siteUrl(ByVal sUrl As String) As String
        Dim site As String = Environment.GetEnvironmentVariable("NAR_SITE")
        If String.IsNullOrEmpty(site) Then Return sUrl
        ' If sUrl contains no "://", InStr gives 0, so Mid starts at position 3 and only the first
        ' two characters are dropped.
        Return site & Mid(sUrl, InStr(sUrl, "://") + 3)
    End Function

    Private Sub subHtmlChange()
        Dim i As Integer
        Dim p As Integer
        Dim p2 As Integer
        Dim strWrk As String
        Dim wkMaxMoto As Integer
        Dim Start As Integer
        Dim strTemp As String
        Dim j As Integer
        Dim k As Integer
        ' Rows 1 to 600 and cells 1 to 60 get filled. Column 0 of each row holds that row's raw
        ' HTML, which the cell pass then splits. Row 0 is cleared but never filled.
        Const HTMLROWS = 600

        For i = 0 To HTMLROWS
            For j = 0 To 60
                strMotoTxt(i, j) = ""
            Next
        Next
        ' Line breaks are removed so that row and cell text comes out on one line. This also
        ' changes the shared strHtml that callers read afterwards.
        strHtml = Replace(strHtml, vbCrLf, "")
        wkMaxMoto = Len(strHtml)
        Start = 1
        p2 = 1
        For i = 1 To HTMLROWS
            For p = Start To wkMaxMoto
                strWrk = Mid(strHtml, p, 5)
                ' Row i is the text from Start up to the next end-of-row tag. A tag found right at
                ' Start (an empty row) leaves Start unchanged, so every later row stops on that
                ' same tag and stays empty. Once no tag is left, the remaining rows also stay
                ' empty.
                If strWrk = "</TR>" Or strWrk = "</tr>" Then
                    p2 = p
                    If p2 <= Start Then
                        Exit For
                    Else
                        strMotoTxt(i, 0) = Mid(strHtml, Start, p2 - Start)
                        Start = p + 5
                    End If
                    Exit For
                End If
            Next
        Next

        ' Each non-empty row is cut at end-of-cell tags into columns 1 to 60. j advances on every
        ' pass, even when no tag is found, so each row is scanned at most 60 times.
        For i = 1 To HTMLROWS
            If strMotoTxt(i, 0) <> "" Then
                wkMaxMoto = Len(strMotoTxt(i, 0))
                Start = 1
                p2 = 1
                j = 1
                Do
                    For p = Start To wkMaxMoto
                        strWrk = Mid(strMotoTxt(i, 0), p, 5)
                        If strWrk = "</TD>" Or strWrk = "</td>" Then
                            p2 = p
                            ' A tag sitting right at Start is not taken as a cell end, and the
                            ' scan moves on to the next tag.
                            If p2 > Start Then
                                strMotoTxt(i, j) = Mid(strMotoTxt(i, 0), Start, p2 - Start)
                                Start = p + 5
                                Exit For
                            End If
                        End If
                    Next
                    j = j + 1
                    If j > 60 Then
                        Exit Do
                    End If
                Loop
            End If
        Next

        For i = 1 To HTMLROWS
            For j = 1 To 60
                If strMotoTxt(i, j) <> "" Then
                    strTemp = strMotoTxt(i, j)
                    strMotoTxt(i, j) = ""
                    wkMaxMoto = Len(strTemp)
                    ' Keeps only the text after each ">" up to the next "<" and joins those
                    ' pieces. Example: <td align=right><b>12</b> yields "" + "12" + "" = "12". Any
                    ' text before the first ">" is dropped.
                    For p = 1 To wkMaxMoto
                        strWrk = Mid(strTemp, p, 1)
                        If strWrk = ">" Then
                            For k = 1 To wkMaxMoto
                                strWrk = Mid(strTemp, p + k, 1)
                                If strWrk = "<" Then Exit For
                                strMotoTxt(i, j) = strMotoTxt(i, j) & strWrk
                            Next
                        End If
                    Next
                End If
            Next
        Next

        ' Trims surrounding spaces from each extracted cell.
        For i = 1 To HTMLROWS
            For j = 1 To 60
                If Not IsNothing(strMotoTxt(i, j)) Then
                    strTemp = strMotoTxt(i, j).Trim
                    strMotoTxt(i, j) = strTemp
                End If
            Next
        Next
    End Sub
End Module
End Namespace
