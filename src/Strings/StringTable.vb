Namespace Strings

    ''' <summary>
    ''' Pieces of the 48-byte list records that WriteRecord builds as hex text. The 16
    ''' header bytes before the pack name are: byte 0 offs1, bytes 4 to 7 the row count, byte 8
    ''' dlc2, byte 9 offs2 and bytes 12 and 13 dlc1; the rest is zero.
    ''' </summary>
    Module StringTable

        Public Const BlankValue As String = ""

        ' Pads a record to 96 hex digits.
        Public Const StringValue1 As String = "0"
        ' The separator BitConverter.ToString puts between hex pairs.
        Public Const StringValue2 As String = "-"

        ' The count is written in one or two hex digits, so the prefix before a count below 16
        ' is one digit longer and the count stays in byte 4.
        Public Const StringValue4 As String = "0000000"
        Public Const StringValue5 As String = "000000"
        Public Const StringValue6 As String = "0000"
        Public Const StringValue7 As String = "00"
        Public Const StringValue8 As String = "X"

        ' dlc1 for DLC versions 1 to 4.
        Public Const StringValue9 As String = "6400"
        Public Const StringValue10 As String = "C800"
        Public Const StringValue11 As String = "2C01"
        Public Const StringValue12 As String = "9001"

        ' dlc2 for DLC versions 1 to 4 (StringValue13 is offs1 at version 1, too), and offs2 at
        ' version 3.
        Public Const StringValue13 As String = "01"
        Public Const StringValue14 As String = "02"
        Public Const StringValue15 As String = "03"
        Public Const StringValue16 As String = "01"
        Public Const StringValue17 As String = "04"

    End Module

End Namespace
