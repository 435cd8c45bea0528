Module Module1

    Public strFilename As String   'holds filename of PCX to be loaded
    Public fileContents() As Byte  'hold the contents of the file
    Public bytHeaderField As Byte
    Public bytVersionNumber As Byte
    Public bytEncodingType As Byte
    Public bytBitsPerPixel As Byte
    Public bytMinimumX(2) As Byte
    Public bytMinimumY(2) As Byte
    Public bytMaximumX(2) As Byte
    Public bytMaximumY(2) As Byte
    Public bytHorizontalResolution(2) As Byte
    Public bytVerticalResolution(2) As Byte
    Public bytFirstReservedField As Byte
    Public bytNumberColorPlanes As Byte
    Public bytNumberBytesColorPlane(2) As Byte
    Public bytModeConstruePalette(2) As Byte
    Public bytHorizontalResolutionSourceScreen(2) As Byte
    Public bytVerticalResolutionSourceScreen(2) As Byte

    Public ColorPalette(769) As Byte
    Public strMinimumX As String
    Public strMinimumY As String
    Public strMaximumX As String
    Public strMaximumY As String
    Public strHorizontalResolution As String
    Public strVerticalResolution As String
    Public strNumberBytesColorPlane As String
    Public strModeConstruePalette As String
    Public strHorizontalResolutionSourceScreen As String
    Public strVerticalResolutionSourceScreen As String
    Public byt256ColorPaletteMarker As Byte  '[12]
    Public intEndOfImageData As Integer
    Public strTemp As String    'used when converting fileContents from Base 10 to Binary
    Public strBinary As String  'holds the binary representation of the byte in fileContents
    Public intLength As Integer 'length of string in strTemp
End Module
