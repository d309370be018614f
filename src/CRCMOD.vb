' НАЧАЛО: Модуль вычисления контрольной суммы
' 6.04.2010
'====================================================================================
'* Параметр D    - полином 0xedb88320                                               *
'* Параметр W    - 32 бита                                                          *
'* Параметр P    - инициализация crc = 0xffffffff                                   *
'* Параметр R    - отражение crc-значения относительно центра                       *
'* Параметр OUT  - поразрядная инверсия конечного crc-значения                      *
'* Проверка: "123456789" --> crc = 0x0cbf43926                                      *
' 6.04.10 Переделал с облегченным вычислением crc32Table для избежания ошибок с ломающимся
' вычислением crc32Table при помощи функции rightShift

'====================================================================================

Module CRCMOD

    Private Const BUFFER_SIZE As Integer = 1024 ' Объем считываемых из файла байт
    Private crc32Table() As Integer     ' Таблица crc32

    '*****************************************************************
    ' * Вычисление контрольной суммы
    ' * ByVal TheFile As String - путь к файлу
    ' * Возвращает string CRC-код в коде HEX
    ' 6.04.10 Переделал с облегченным вычислением crc32Table для избежания ошибок с ломающимся
    ' вычислением crc32Table при помощи функции rightShift
    '*****************************************************************
    Public Function Crc32File(ByVal TheFile As String) As String
        On Error Resume Next

        ' Открываем файл на считывание в бинарном режиме
        Dim oFileStream As New IO.FileStream(TheFile, IO.FileMode.Open, _
            IO.FileAccess.Read, IO.FileShare.Read, 8192)

        ' Вычисляем таблицу контрольных сумм
        Const POLYNOMIAL As Integer = &HEDB88320
        Dim crc As Integer
        ReDim crc32Table(256)
        For n = 0 To 255
            crc = n

            For k = 8 To 1 Step -1
                If crc And 1 Then
                    ' Clearing the low bit, dividing by 2 and masking the sign bit act as an
                    ' unsigned right shift on a signed Integer.
                    crc = (crc And &HFFFFFFFE) / 2 And &H7FFFFFFF
                    crc = crc Xor POLYNOMIAL
                Else
                    crc = (crc And &HFFFFFFFE) / 2 And &H7FFFFFFF
                End If
            Next
            crc32Table(n) = crc
        Next n

        ' Считываем в цикле порциями по 1Кб файл в массив и вычисляем контрольную сумму
        Dim Index As Integer
        ' The register starts as all ones and is inverted at the end, as the parameters above
        ' require.
        crc = &HFFFFFFFF
        ' The array holds BUFFER_SIZE + 1 bytes, but each pass reads only BUFFER_SIZE.
        Dim Buffer(BUFFER_SIZE) As Byte
        Dim ToRead As Integer = BUFFER_SIZE
        Dim iBytesRead As Integer = oFileStream.Read(Buffer, 0, ToRead)
        Do Until iBytesRead <= 0
            For i = 0 To iBytesRead - 1
                Index = (crc And 255) Xor Buffer(i)
                ' The same trick shifts right by 8 bits, after the low byte has picked the table
                ' entry.
                crc = (crc And &HFFFFFF00) / 256 And &HFFFFFF
                crc = crc Xor crc32Table(Index)
            Next
            iBytesRead = oFileStream.Read(Buffer, 0, ToRead)
            If Err.Number <> 0 Then Exit Do
        Loop

        ' A file that could not be opened or read to its end has no checksum: Nothing is returned.
        If Err.Number <> 0 Then oFileStream.Close() : Exit Function

        ' Конвертируем полученное значение в строку
        Crc32File = Not crc
        ' Hex drops leading zeros, so &H00ABCDEF gives "ABCDEF", not eight digits. The text is
        ' read back as an Integer, so a value with the high bit set keeps its eight digits.
        Crc32File = Hex(CInt(Crc32File))
        Crc32File = UCase(Crc32File)

        ' Закрываем за собой файл
        oFileStream.Close()
    End Function

End Module

' КОНЕЦ: Модуль вычисления контрольной суммы
