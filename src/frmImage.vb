''' <summary>
''' Окно предпросмотра изображения файла. Встаёт правым верхним углом в точку giImageRight,
''' giImageTop (начальные координаты изображения, modCommon).
''' </summary>
Public Class frmImage
    Inherits Form

    Public Sub frmImage_Move(ByVal sender As Object, ByVal e As EventArgs)
        Location = New Point(giImageRight - Width, giImageTop)
    End Sub

End Class
