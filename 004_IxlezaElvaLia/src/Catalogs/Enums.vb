' Enumerations for catalogue documents, attribute types, fitting positions and display options.
' Several names are aliases that share another member's value. For such a shared value,
' Enum.ToString may return either name.
Imports System.ComponentModel

Namespace Catalogs
    Public Enum DocumentSource
        <Description("Document from URL")>
        URL = 0
        <Description("Binnary document stored within the object")>
        Binnary = 1
        <Description("Document from Nx web-service")>
        IxlezaWebService = 2
        <Description("Binnary document from internal ERP source")>
        InternalBinnary = 9
        ''' <summary>
        ''' File equals InternalBinnary (9) and IXLEZA equals IxlezaWebService (2). Comparisons
        ''' therefore treat each pair as one source.
        ''' </summary>
        File = InternalBinnary
        IXLEZA = IxlezaWebService
        <Description("Document from the TecDoc catalogue")>
        TecDOC = 3
    End Enum

    ''' <summary>
    ''' None (-1) differs from All (0). Image, Images and GalleryMain all equal 1, while Thumbnail
    ''' and GalleryThumb equal 11.
    ''' </summary>
    Public Enum DocumentCategory
        All = 0
        ImageFullSize = 1
        ImageThumbnail = 11
        Image3DSpin = 12
        Document = 2
        VideoFile = 4
        Image = ImageFullSize
        Images = ImageFullSize
        GalleryMain = ImageFullSize
        Thumbnail = ImageThumbnail
        GalleryThumb = ImageThumbnail
        Video = VideoFile
        None = -1
    End Enum

    Public Enum AttributeType As Integer
        _na = -1
        Numeric = 1
        Alphanumeric = 2
        Interval = 3
        DateValue = 4
        Key = 5
        WithoutValue = 9
        General = Alphanumeric

    End Enum

    ''' <summary>
    ''' The values are powers of two, so they can be combined with Or: Front Or Left gives 5. With
    ''' no Flags attribute, ToString of 5 prints the number.
    ''' </summary>
    Public Enum FittingPosition As Integer
        Front = 1
        Rear = 2
        Left = 4
        Right = 8
    End Enum

    Public Enum InlineAttributeFormatting
        Plain = 1
        Html = 2
    End Enum

    Public Enum ImageCoordinateShape
        Circle = 0
        Rectangle = 1
    End Enum

End Namespace
