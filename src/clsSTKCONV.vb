Partial Public Class clsSTKMAIN

    ' 機能   : 変換
    ' 機能説明 : 文節を単語に分け、漢字・数字・英字・平仮名を読みに置き換えて結合する
    Private Function 変換(ByVal strWRD As String) As String
        Dim lng1単語 As Long
        Dim str数字 As String = ""
        Dim str単位 As String = ""
        Dim str英字 As String = ""

        objSEP.単語分割(strWRD)

        For lng1単語 = 0 To objSEP.単語数 - 1
            ' Positions count from 1 for both BefWord and NumConv, so the first word can be a
            ' keyword such as tel.
            objNUM(objSEP(lng1単語)) = lng1単語 + 1

            Select Case objSEP.種類(lng1単語)
                Case clsSTKSEP.enm種類.漢字
                    ' The okurigana, the word before and the classes around it pick the reading.
                    objREV.元字 = objSEP(lng1単語)
                    If objSEP.種類(lng1単語 + 1) = clsSTKSEP.enm種類.平仮名 Then
                        objREV.仮名 = objSEP(lng1単語 + 1)
                    Else
                        objREV.仮名 = ""
                    End If
                    objREV.直前 = objSEP(lng1単語 - 1)
                    objREV(0) = objSEP.種類(lng1単語 - 1)
                    objREV(1) = objSEP.種類(lng1単語)
                    objREV(2) = objSEP.種類(lng1単語 + 1)
                    objREV.品詞 = objSEP.品詞(lng1単語 - 1)
                    objREV.RevConv()
                    objSEP(lng1単語) = objREV.読み
                    objSEP.発音(lng1単語) = objREV.発音
                    objSEP.品詞(lng1単語) = objREV.品詞
                Case clsSTKSEP.enm種類.数字
                    objNUM.NumConv(objSEP(lng1単語), objSEP(lng1単語 + 1), str数字, str単位, lng1単語 + 1)
                    objSEP(lng1単語) = str数字
                    ' A counter read through num.stk, such as 本 or 円, is done and passed over.
                    If str単位 <> objSEP(lng1単語 + 1) Then
                        objSEP(lng1単語 + 1) = str単位
                        lng1単語 += 1
                    End If
                Case clsSTKSEP.enm種類.英字
                    str英字 = objENG.EnjConv(objSEP(lng1単語))
                    If str英字 <> "" Then objSEP(lng1単語) = str英字
                Case clsSTKSEP.enm種類.平仮名
                    objSEP(lng1単語) = 平仮名置換(objSEP(lng1単語))
            End Select
        Next

        Return 文章結合()
    End Function

End Class
