''' <summary>
''' Reads a settings text file and, when its first line shows another name or an older version,
''' rewrites the contents into the current layout before returning the settings lines. VER_CHK loads
''' the file into the shared strBUF and compares the first line's name and number with str名前 and
''' lngVER. It then calls VER_UP, which converts strBUF in place step by step and prepends a new
''' first line carrying lngVER.
''' </summary>
Public Class clsVERUP

    ''' <summary>
    ''' Shared by VER_CHK and VER_UP: VER_CHK fills it from the file and VER_UP rewrites it in
    ''' place.
    ''' </summary>
    Private strBUF As String

    'コンストラクタ
    Public Sub New()
        strBUF = ""
    End Sub

    'バージョン更新
    Public Function VER_CHK(ByVal lngVER As Long, ByVal strFLE As String) As String

        Dim lngPOS As Long
        Dim lngPOS2 As Long
        Dim strVER As String = ""

        lngPOS = 0
        lngPOS2 = 0

        ' A file that cannot be read yields an empty string.
        If テキスト読込(strFLE, strBUF, "Shift_JIS") = False Then Return ""

        '比較**********************************************************************************
        '名前が異なった場合はバージョンが古いと判断する
        lngPOS = InStr(strBUF, vbTab)
        If LCase(Mid(strBUF, 1, lngPOS - 1)) <> LCase(str名前) Then

            'バージョンアップ
            Call VER_UP(lngVER, "0")

        End If

        '比較結果
        '数値が大きければ新しいバージョン
        lngPOS2 = InStr(strBUF, vbCrLf)
        strVER = Mid(strBUF, lngPOS, lngPOS2 - lngPOS)

        '更新******************************************************************************************************************
        If CLng(strVER) < lngVER Then
            Call VER_UP(lngVER, strVER)
        End If

        'ファイルの先頭に戻る**************************************************************************************************
        lngPOS2 = InStr(strBUF, vbCrLf)

        ' The +2 skips the vbCrLf, so callers get the settings without the name/version line.
        Return Mid(strBUF, lngPOS2 + 2)

    End Function

    'バージョンアップ
    Private Sub VER_UP(ByVal lngVER As Long, ByVal strOLD As String)

        Dim i As Integer = 0
        Dim lngPOS1 As Integer = 0
        Dim lngPOS2 As Integer = 0
        Dim strBUF2 As String = ""

        ' Each line is converted on its own; lines matching no known key are blanked.
        Dim Lst() As String = Split(strBUF, vbCrLf)

        '文章 **********************************************************************************
        '1以下は初期ver
        If Val(strOLD) < 1 Then

            '更新前の名前******************************************************************************************************************
            strBUF2 = "1" & vbTab
            lngPOS2 = Len(strBUF2)

            'リスト更新******************************************************************************************************************
            For lngPOS1 = 0 To UBound(Lst)
                ' Version-0 lines starting with 1 and a tab are renamed to lst単語 with an empty
                ' extra field; every other line is dropped.
                If Mid(Lst(lngPOS1), 1, lngPOS2) = strBUF2 Then
                    i = InStr(Lst(lngPOS1), vbTab)
                    Lst(lngPOS1) = "lst単語" & vbTab & vbTab & Mid(Lst(lngPOS1), i + 1)
                Else
                    Lst(lngPOS1) = ""
                End If
            Next lngPOS1
        End If

        ' Also runs after the step above, so a version-0 file passes through both steps in order.
        If Val(strOLD) < 4 Then

            'リスト更新******************************************************************************************************************
            For lngPOS1 = 0 To UBound(Lst)

                '2以下
                strBUF2 = "lst単語" & vbTab
                lngPOS2 = Len(strBUF2)
                If Mid(Lst(lngPOS1), 1, lngPOS2) = strBUF2 Then
                    ' Removes the empty field once per line: lst単語, tab, tab becomes lst単語, tab.
                    Lst(lngPOS1) = Replace(Lst(lngPOS1), strBUF2 & vbTab, strBUF2, 1, 1)

                    '展開追加
                    i = InStr(lngPOS2 + 1, Lst(lngPOS1), vbTab)
                    ' A line with exactly two fields after the key gets a third one: lst単語 tab A
                    ' tab B becomes lst単語 tab A tab B tab False.
                    If i > 0 Then
                        i = InStr(i + 1, Lst(lngPOS1), vbTab)
                        If i = 0 Then
                            Lst(lngPOS1) = Lst(lngPOS1) & vbTab & "False"
                        End If
                    End If

                    '3以下
                Else
                    strBUF2 = "chkFILE" & vbTab
                    lngPOS2 = Len(strBUF2)

                    'chkFILEをbit型に
                    If Mid(Lst(lngPOS1), 1, lngPOS2) = strBUF2 Then
                        ' The value is judged by its second character: 1 there becomes True,
                        ' anything else False.
                        If Mid(Lst(lngPOS1), lngPOS2 + 2, 1) = "1" Then
                            Lst(lngPOS1) = strBUF2 & "True"
                        Else
                            Lst(lngPOS1) = strBUF2 & "False"
                        End If
                    Else
                        ' Any other key is removed.
                        Lst(lngPOS1) = ""
                    End If
                End If
            Next lngPOS1
        End If

        'リスト結合******************************************************************************************************************
        strBUF = Join(Lst, vbCrLf)

        'ソフト名及び文章更新******************************************************************************************************************
        strBUF = str名前 & vbTab & lngVER & vbCrLf & strBUF

        '連続改行を削除**********************************************************************************
        strBUF = 連続文字圧縮(strBUF, vbCrLf, vbCrLf)

    End Sub

End Class
