Namespace Global.cls画面

    ''' <summary>
    ''' 帳票ウインドウの大きさ。画面の幅（設定 Xml画面解像度）から、ウインドウとビューアの寸法と
    ''' 表示倍率を決める。幅 1024 以下の画面では左上に寄せて画面いっぱいに、広い画面では中央に置く。
    ''' </summary>
    Public Class mcls画面
        Public Pint画面解像度 As Integer
        ''' <summary>0 中央, 1 左上</summary>
        Public PintStartPosition As Integer
        Public PintFrmWidth As Integer
        Public PintFrmHeight As Integer
        Public PintVewWidth As Integer
        Public PintVewHeight As Integer
        Public PdecZoom As Decimal

        Public Sub sub画面Check()
            If Pint画面解像度 <= 1024 Then
                PintStartPosition = 1
                PintFrmWidth = Pint画面解像度
            Else
                PintStartPosition = 0
                PintFrmWidth = Pint画面解像度 * 4 \ 5
            End If
            ' For example, a width of 1280 gives a 1024 × 768 window, a 1008 × 728 viewer and a
            ' zoom of 968 / 1169 = 0.828, rounded to 0.83. A width of 1024 or less is used as it
            ' is, so 1024 gives the same sizes.
            PintFrmHeight = PintFrmWidth * 3 \ 4
            PintVewWidth = PintFrmWidth - 16
            PintVewHeight = PintFrmHeight - 40
            '帳票の横幅 1169 ドットがビューアに収まる倍率
            PdecZoom = Math.Round(CDec(PintVewWidth - 40) / 1169, 2)
        End Sub
    End Class

End Namespace
