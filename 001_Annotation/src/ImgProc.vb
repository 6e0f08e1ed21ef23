#Region "FormatType"

''' <summary>
''' Members after TIF count up from 3: BMP is 4 and TIF_DIALOGIC is 11.
''' </summary>
Public Enum FormatType
    UNDEFINED = -1
    TIF = 3
    BMP
    CAL
    RAW
    ICA
    TXT
    TIF_GAMMA
    TIF_BICOM
    TIF_DIALOGIC
End Enum

#End Region
#Region "ImageType"
''' <summary>
''' Counting from TIFF = 1, GAMMA is 9.
''' </summary>
Public Enum ImageType
    UNDEFINED = -1
    TIFF = 1
    BMP
    CALS
    RAW
    MMR
    TXT
    BICOM
    DIALOGIC
    GAMMA
End Enum
#End Region
