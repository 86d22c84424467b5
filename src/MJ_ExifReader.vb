Imports System.Drawing.Imaging
Imports NetPrintDX.MJ_ExifReader
Imports NetPrintDX.MJ_Thumb
Imports NetPrintDX.MJ_Pram

'*********************************************************************************************
'                   Exif定数
'*********************************************************************************************
Module MJ_ExifReader

    '*********************************************************************************************
    '            Exifデータ構造体
    '---------------------------------------------------------------------------------------------
    Public Structure STC_Exif_Header
        ''' <summary>
        ''' Every IFD entry parsed by SplitTag lands in P, appended in the order IFDs are visited
        ''' (IFD0, its chained IFDs, then the Exif sub-IFD). The index of an entry here is what
        ''' ConvertByte and ExifFid refer to.
        ''' </summary>
        Public P() As Stc_Exif_P '
        ''' <summary>
        ''' Hex text of the two APP1 length bytes, two digits per byte, for example "1234".
        ''' TH_ExifFile turns it back into a number both for the copy length and for trimming the
        ''' thumbnail.
        ''' </summary>
        Public AppSize As String
        ''' <summary>
        ''' CheckExif sets this to "FFD8" and ExifCheck appends "FFE1" when it finds the APP1
        ''' marker.
        ''' </summary>
        Public APPHeader As String
        Public TifHeader As String          '拡張子
        ''' <summary>
        ''' Hex text of the six bytes read right after the APP1 length field, just before the
        ''' byte-order mark.
        ''' </summary>
        Public ExifHeader As String         ''ExifExif Tell[45786] = 00 00

        ''' <summary>
        ''' Offset of IFD0 counted from ofsPoint, decoded from the four bytes that follow the
        ''' byte-order mark and the two-byte magic number.
        ''' </summary>
        Public FastIFDOfs As Long '       763
        ''' <summary>
        ''' "4949" means little-endian and "4D4D" means big-endian. With any other text, SplitTag
        ''' and the IFD0 offset decode read nothing.
        ''' </summary>
        Public Byte_align As String
        ''' <summary>
        ''' Absolute index of the byte-order mark, which is the base for every offset stored in the
        ''' IFDs. When APP1 directly follows SOI it is 2 (SOI) + 2 (marker) + 2 (length) + 6 = 12,
        ''' which is the case TH_ExifFile tests for.
        ''' </summary>
        Public ofsPoint As Long '          763
    End Structure
    ''' <summary>
    ''' One 12-byte IFD entry. Tag is bytes 0-1, Type is bytes 2-3, ValCount is bytes 4-7, and
    ''' ValData holds bytes 8-11 raw in file byte order; TH_ExifFile may reverse ValData in place
    ''' for big-endian files. Value holds the out-of-line data when the entry's size exceeds four
    ''' bytes, point is the absolute index of the entry's first byte, and ByteValue is the whole
    ''' 12-byte copy.
    ''' </summary>
    Public Structure Stc_Exif_P
        Public Tag As Integer               'タグ
        Public Type As Integer              'Type
        Public ValCount As Integer          '個数w
        Public ValData() As Byte            'データ()
        Public Value() As Byte              'データ格納場所
        Public point As Integer             '本体ポイント
        Public ByteValue() As Byte          'バイトデータ配列格納
    End Structure
    ''' <summary>
    ''' Byte order passed to the Conv* readers: II reads bytes as stored, and MM swaps them first.
    ''' </summary>
    Public Enum Endian
        II = 0
        MM = 1
    End Enum
    ''' <summary>
    ''' Display strings filled by GetExifObj. Most are text extracted from ValueInString output, and
    ''' all of them are set to empty when the file cannot be read for metadata.
    ''' </summary>
    Public Structure EXIFREADER
        Public ExifDate As String           '日付
        Public ExifSSpeed As String         'シャッター
        Public ExifFNomber As String        '絞り
        Public ExifCompany As String        'メーカー
        Public ExifCamera As String         'カメラ型番
        Public ExifIso As String            'ISO
        Public ExifThumb As Image           'サムネイル
        Public ExifBitsPerSample As Integer '色深度
        Public ExifLens As String           'レンズ
        Public ExifEV As String             '露出
        Public ExifMeter As String          '測定モード
    End Structure
    Public Structure OBJECTREADER
        Public ObjFilePath As String
        Public ObjFileName As String
        Public ObjKakutyousi As String
        Public ObjWidth As Integer
        Public ObjHigth As Integer
        ''' <summary>
        ''' Pixel count in units of 10,000, converted to Integer. For example 4000 x 3000 gives
        ''' 12,000,000 x 0.0001 = 1200.
        ''' </summary>
        Public ObjGaso As Integer
        Public ObjExif As EXIFREADER
        Public ObjThumb As Image
    End Structure

    '                                   SOI    Size    'Exif    TIFF拡張子
    Private JpegExifHader() As Byte = {&HFF, &HD8, &HFF, &HE1, &H0, &H0, &H45, &H78, &H69, &H66, &H0, &H0}

    '   IFDタグタイプ
    Private Const ET_BYTE As Short = 1              ' 1 bytes / count
    Private Const ET_ASCII As Short = 2             ' 1 bytes / count
    Private Const ET_USHORT As Short = 3            ' 2 bytes / count
    Private Const ET_ULONG As Short = 4             ' 4 bytes / count
    Private Const ET_URATIONAL As Short = 5         ' 4 bytes / count
    Private Const ET_UNDEFINED As Short = 7         ' 1 bytes / count
    Private Const ET_LONG As Short = 9              ' 4 bytes / count
    Private Const ET_RATIONAL As Short = 10         ' 4 bytes / count
    '   タグID定数
    Private Const ET_ImageWidth As Integer = &H100                  '   ImageWidth              256
    Private Const ET_ImageLength As Integer = &H101                 '   ImageLength             257
    Private Const ET_BitsPerSample As Integer = &H102               '   BitsPerSample           258
    Private Const ET_Compression As Integer = &H103                 '   Compression             259
    Private Const ET_PhotometricInterpretation As Integer = &H106   '   PhotometricInterpretation   262
    Private Const ET_Orientation As Integer = &H112                 '   Orientation             274
    Private Const ET_SamplesPerPixel As Integer = &H115             '   SamplesPerPixel         277
    Private Const ET_PlanarConfiguration As Integer = &H11C         '   PlanarConfiguration     284
    Private Const ET_YCbCrSubSampling As Integer = &H212 '530
    Private Const ET_YCbCrPositioning As Integer = &H213 '531
    Private Const ET_XResolution As Integer = &H11A                 '   XResolution             282
    Private Const ET_YResolution As Integer = &H11B                 '   YResolution             283
    Private Const ET_ResolutionUnit As Integer = &H128              '   ResolutionUnit          296
    Private Const ET_StripOffsets As Integer = &H111                '   StripOffsets            273
    Private Const ET_RowsPerStrip As Integer = &H116                 '   RowsPerStrip            278
    Private Const ET_StripByteCounts As Integer = &H117             '   StripByteCounts         279
    '   JPEG format
    Private Const ET_JPEGInterchangeFormat As Integer = &H201       '513
    Private Const ET_JPEGInterchangeFormatLength As Integer = &H202 '   ExifThumbレングス
    '   Image data characteristics
    Private Const ET_TransferFunction As Integer = &H12D            '   TransferFunction        301
    Private Const ET_WhitePoint As Integer = &H13E                  '   WhitePoint              318
    Private Const ET_PrimaryChromaticities As Integer = &H13F       '   PrimaryChromaticities   319
    Private Const ET_YCbCrCoefficients As Integer = &H211 '529
    Private Const ET_ReferenceBlackWhite As Integer = &H214 '532
    '   共通
    Private Const ET_DateTime As Integer = &H132                    '   DateTime                306
    Private Const ET_ImageDescription As Integer = &H10E            '   ImageDescription        270
    Private Const ET_Make As Integer = &H10F                        '   Make                    271
    Private Const ET_Model As Integer = &H110                       '   Model                   272
    Private Const ET_Software As Integer = &H131                    '   Software                305
    Private Const ET_Artist As Integer = &H13B                      '   Artist                  315
    Private Const ET_Copyright As Integer = &HD68                   '   Copyright               3432
    '   Exif固有（Image Data Structure）
    Private Const ET_ExifIFDPointer As Integer = &H8769             '   ExifIFDPointer          34665
    Private Const ET_GPSInfoIFDPointer As Integer = &H8825         '   GPSInfoIFDPointer       34853
    '   Exif固有（Photographic Data）
    Private Const ET_ExifVersion As Integer = &H9000                '   ExifVersion             36864
    Private Const ET_FlashPixVersion As Integer = &HA000            '   FlashPixVersion         40960
    Private Const ET_ColorSpace As Integer = &HA001                 '   ColorSpace              40961
    Private Const ET_ComponentsConfiguration As Integer = &H9101    '   ComponentsConfiguration 37121
    Private Const ET_CompressedBitsPerPixel As Integer = &H9102     '   CompressedBitsPerPixel  37122
    Private Const ET_PixelXDimension As Integer = &HA002            '   PixelXDimension         40962
    Private Const ET_PixelYDimension As Integer = &HA003            '   PixelYDimension         40963
    Private Const ET_MakerNote As Integer = &H927C                  '   MakerNote               37500
    Private Const ET_UserComment As Integer = &H9286                '   UserComment             37510
    Private Const ET_RelatedSoundFile As Integer = &HA004           '   RelatedSoundFile        40964
    Private Const ET_DateTimeOriginal As Integer = &H9003           '   DateTimeOriginal        36867
    Private Const ET_DateTimeDigitized As Integer = &H9004          '   DateTimeDigitized       36868
    Private Const ET_SubSecTime As Integer = &H9290                 '   SubSecTime              37520
    Private Const ET_SubSecTimeOriginal As Integer = &H9291         '   SubSecTimeOriginal      37521
    Private Const ET_SubSecTimeDigitized As Integer = &H9292        '   SubSecTimeDigitized     37522
    Private Const ET_ExposureTime As Integer = &H829A               '   ExposureTime            33434
    Private Const ET_FNumber As Integer = &H829D                    '   FNumber                 33437
    Private Const ET_ExposureProgram As Integer = &H8822            '   ExposureProgram         34850
    Private Const ET_SpectralSensitivity As Integer = &H8824        '   SpectralSensitivity     34852
    Private Const ET_ISOSpeedRatings As Integer = &H8827            '   ISOSpeedRatings         34855
    Private Const ET_OECF As Integer = &H8828                       '   OECF                    34856
    Private Const ET_ShutterSpeedValue As Integer = &H9201          '   ShutterSpeedValue       37377
    Private Const ET_ApertureValue As Integer = &H9202              '   ApertureValue           37378
    Private Const ET_BrightnessValue As Integer = &H9203            '   BrightnessValue         37379
    Private Const ET_ExposureBiasValue As Integer = &H9204          '   ExposureBiasValue       37380
    Private Const ET_MaxApertureValue As Integer = &H9205           '   MaxApertureValue        37381
    Private Const ET_SubjectDistance As Integer = &H9206            '   SubjectDistance         37382
    Private Const ET_MeteringMode As Integer = &H9207               '   MeteringMode            37383
    Private Const ET_LightSource As Integer = &H9208                '   LightSource             37384
    Private Const ET_Flash As Integer = &H9209                      '   Flash                   37385
    Private Const ET_FocalLength As Integer = &H920A                '   FocalLength             37386
    Private Const ET_FlashEnergy As Integer = &HA20B                '   FlashEnergy             41483
    Private Const ET_SpatialFrequencyResponse As Integer = &HA20C   '   SpatialFrequencyResponse    41484
    Private Const ET_FocalPlaneXResolution As Integer = &HA20E      '   FocalPlaneXResolution   41486
    Private Const ET_FocalPlaneYResolution As Integer = &HA20F      '   FocalPlaneYResolution   41487
    Private Const ET_FocalPlaneResolutionUnit As Integer = &HA210   '   FocalPlaneResolutionUnit    41488
    Private Const ET_SubjectLocation As Integer = &HA214            '   SubjectLocation         41492
    Private Const ET_ExposureIndex As Integer = &HA215              '   ExposureIndex           41493
    Private Const ET_SensingMethod As Integer = &HA217              '   SensingMethod           41495
    Private Const ET_FileSource As Integer = &HA300                 '   FileSource              41728
    Private Const ET_SceneType As Integer = &HA301                  '   SceneType               41729
    Private Const ET_CFAPattern As Integer = &HA302                 '   CFAPattern              41730
    '   Exif固有（InteroperabilityIFDPointer）
    Private Const ET_InteroperabilityIFDPointer As Integer = &HA005 '   InteroperabilityIFDPointer  40965
    '   Thumbnail ([thumbnail index])
    Friend Const ET_ThumbData As Integer = &H501B                  '   ThumbData               20507
    '                           ===================================================================
    '   JPEGタグ
    Private Const ET_SOI As Integer = &HFFD8                                    ' Start of image
    Private Const ET_EOI As Integer = &HFFD9                                    ' End of image
    '                           ===================================================================

    Public ExifRead As OBJECTREADER             'データストラクチャー
    Dim ET_P As STC_Exif_Header                 'Exifパラメータ
    ''' <summary>
    ''' Byte size of one value, indexed by IFD type code, with index 0 unused. SplitTag multiplies
    ''' it by ValCount to decide inline versus offset storage: type 5 with count 1 gives 8 bytes,
    ''' which is above 4, so the data is read through the offset. A type code above 12 indexes past
    ''' the end and throws.
    ''' </summary>
    Friend BCT() As Integer = {0, 1, 1, 2, 4, 8, 1, 1, 2, 4, 8, 4, 8}
    ''' <summary>
    ''' Display names, kept parallel to BCT by type code.
    ''' </summary>
    Friend TYT() As String = {"", "UByte", "Ascii", "UInt16", "UInt32", "Uint32分数", "SByte", "任意", "Int16", "Int32", "Int32分数", "Single", "Double"}
    ''' <summary>
    ''' Index in ET_P.P of the Exif IFD pointer entry seen during parsing. -1 means none is pending;
    ''' SplitTag resets it before following the pointer so the sub-IFD is entered once.
    ''' </summary>
    Private ExifFid As Integer
    ''' <summary>
    ''' Absolute byte indices already covered by parsed IFDs. MarkIfdArea refuses any IFD that
    ''' overlaps them, so an IFD chain that points back into itself stops instead of recursing
    ''' forever. TH_ExifFile clears it before each parse.
    ''' </summary>
    Private IfdArea As New System.Collections.Generic.HashSet(Of Long)   '   読込済みIFD範囲

    '*****************************************************************************************************************************
    '                   ExifFileNameプロパティ
    '-----------------------------------------------------------------------------------------------------------------------------
    Public WriteOnly Property PropertyExifFileName() As String
        Set(ByVal value As String)
            ' The comparison is against ObjFilePath, which GetExifObj stores before trying to open
            ' the file. Assigning the same path again therefore never re-reads it, even if the
            ' earlier read failed.
            If value = ExifRead.ObjFilePath Then Exit Property
            GetExifObj(value)
        End Set
    End Property
    '**************************************************************************************************************
    '               エクシフデータのクリア
    '--------------------------------------------------------------------------------------------------------------
    Public Function TH_ExifFileClear() As Boolean
        ' Zeroes and drops every entry's byte arrays, then the entry array itself, so the next
        ' SplitTag starts appending from index 0. Without this call, SplitTag keeps appending to
        ' entries from the previous file. The function never assigns a result, so it always
        ' returns False.
        If ET_P.P IsNot Nothing Then
            Dim i As Integer
            For i = 0 To ET_P.P.Length - 1
                If ET_P.P(i).ValData IsNot Nothing Then
                    Array.Clear(ET_P.P(i).ValData, 0, ET_P.P(i).ValData.Length)
                    ET_P.P(i).ValData = Nothing
                End If
                If ET_P.P(i).Value IsNot Nothing Then
                    Array.Clear(ET_P.P(i).Value, 0, ET_P.P(i).Value.Length)
                    ET_P.P(i).Value = Nothing
                End If
                ET_P.P(i).Tag = Nothing
                ET_P.P(i).Type = Nothing
                ET_P.P(i).ValCount = Nothing
                ET_P.P(i).point = Nothing

            Next
            Array.Clear(ET_P.P, 0, ET_P.P.Length)
            ET_P.P = Nothing
        End If
        ET_P.AppSize = Nothing
        ET_P.APPHeader = Nothing
        ET_P.TifHeader = Nothing
        ET_P.ExifHeader = Nothing
        ET_P.FastIFDOfs = Nothing
        ET_P.Byte_align = Nothing
        ET_P.ofsPoint = Nothing
        ' Replacing the whole structure also resets any field not cleared above. ExifFid goes back
        ' to -1 so no stale sub-IFD pointer is followed.
        ET_P = New MJ_ExifReader.STC_Exif_Header
        ExifFid = -1

    End Function
    '*****************************************************************************************************************************
    '          　エクシフヘッダー書き込み
    '------<概要>--------------------------------------------------------------------------------------------------------------------
    ' 　各種テーブルを新規イメージから取得してスムージング処理した後エクシフのItemを書き込み
    ' 　　■仕様■
    ' 　　　1.エクシフ書き込みはJPEG専用
    ' 　　　2.各種テーブルは新規イメージをもとに
    '
    '------<書式>--------------------------------------------------------------------------------------------------------------------
    '   OldImg（String）        ： 通常は旧イメージ・エクシフがなければ新イメージから新イメージがなければ旧イメージからエクシフ取得用
    '   NewImg（Image）       ： 通常は旧イメージ・エクシフがなければ新イメージから新イメージがなければ旧イメージからエクシフ取得用
    '   SavePath（String）       ：新イメージを保存するフルパスファイル名
    '   ThumbImg（Image）        ：サムネイルイメージ
    ' 　　　Bool　　　Newイメージがサムネイル4隅抽出であらかじめサムネイル画像を抽出知る場合はtrue
    '   戻り値（Boolean）     ： 失敗（false）or    正常（true）
    '-------------------------------------------------------------------------------------------------------------------------------------
    '   22.04.16    MMFreeDでエクシフがとれないpngの新規作成
    Public Function TH_ExifFile(ByRef OldImg As String, ByRef NewImg As Image, ByRef SavePath As String, Optional ByRef ThumbImg As Image = Nothing, Optional ByVal Bool As Boolean = False) As Boolean
        ' Copies the source file's SOI and APP1 segment into exifBinArray, parses its IFDs into
        ' ET_P, and patches PixelX/YDimension to NewImg's size. If ThumbImg is given, it also
        ' replaces the embedded thumbnail. It then writes that header followed by NewImg encoded
        ' as JPEG to SavePath. It returns False before SavePath is created when the source lacks
        ' SOI, has no reachable APP1, or fails to parse.
        Dim ReadBT As Boolean = True                                        '   自己のI/O
        Dim ReadFileStream As System.IO.FileStream = Nothing                '   ファイルストリーム
        Dim Ifc As System.Drawing.Imaging.ImageCodecInfo                    '   拡張情報
        Dim exifSize As Integer                                             '   取得したエクシフサイズ
        Dim appSize As String
        Dim exifBinArray As System.Collections.Generic.List(Of Byte)
        Dim ValidSize As Long

        Dim stream As System.IO.Stream = Nothing
        Dim br As System.IO.BinaryReader = Nothing
        ' The stream starts at 0, and CheckExif and ExifCheck each consume bytes from it, so their
        ' order matters: SOI first, then the next marker.
        stream = System.IO.File.Open(OldImg, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        '   --- ExifDataのチェック --------------------------------

        If CheckExif(stream) = False Then
            stream.Close()
            stream.Dispose()
            stream = Nothing
            Return False
        End If

        Dim exifpoint As Boolean = False


        ' exifSize is the stream position just after the APP1 marker, which is 4 when APP1
        ' directly follows SOI, or later when an APP0 comes first. A negative value means no APP1
        ' was found.
        exifSize = ExifCheck(stream, , exifpoint)                       '　エクシフのサイズの有無判定
        If exifSize < 0 Then
            stream.Close()
            stream.Dispose()
            stream = Nothing
            ReadBT = False
        End If
        If ReadBT = False Then Return False
        ExifFid = -1
        ' The two bytes after the marker are the big-endian segment length, which counts the
        ' length bytes themselves. For example, bytes 12 34 give "1234", and that becomes &H1234 =
        ' 4660.
        appSize = Convert10to16(stream.ReadByte)
        appSize &= Convert10to16(stream.ReadByte)                       'アプリケーションサイズの取得
        ET_P.AppSize = appSize                                          '取得サイズストック
        ValidSize = CLng("&H" & appSize)

        '   2.Exifヘッダーの取得
        appSize = ""
        Dim MM As Integer = 1
        ' MM starts at 1 and stops at 7, so exactly six bytes are read here.
        Do
            appSize &= Convert10to16(stream.ReadByte)
            MM += 1
        Loop Until MM = 7
        ET_P.ExifHeader = appSize
        ' After those six bytes the stream sits on the byte-order mark. All IFD offsets in this
        ' file are counted from here.
        ET_P.ofsPoint = stream.Position
        'オフセット位置バックアップ
        '   3.バイトアライメントを取得
        appSize = ""
        appSize = Convert10to16(stream.ReadByte)
        appSize &= Convert10to16(stream.ReadByte)
        ET_P.Byte_align = appSize                                       'バイトアラインストック
        exifBinArray = New List(Of Byte)
        ' Rewinds and copies bytes 0 through exifSize + ValidSize - 1, which is everything up to
        ' the end of the APP1 segment. For example, exifSize 4 with length 4660 copies indices
        ' 0..4663, that is SOI, the marker, and the full segment.
        stream.Seek(0, System.IO.SeekOrigin.Begin)
        For p As Long = 0 To exifSize + ValidSize - 1
            exifBinArray.Add(CByte(stream.ReadByte()))
        Next
        stream.Close()
        stream.Dispose()
        stream = Nothing

        ' Skips the 2-byte order mark and the 2-byte magic number to reach the 4-byte IFD0 offset.
        Dim n As Integer = ET_P.ofsPoint + 4

        ET_P.FastIFDOfs = Nothing
        ' Little-endian: byte i is weighted 256^i (16^2 = 256). For example, bytes 08 00 00 00
        ' give 8.
        If ET_P.Byte_align = "4949" Then                                '   4.Exif　IFD0オフセットの取得−M・L
            For i As Integer = 0 To 3
                ET_P.FastIFDOfs += ((exifBinArray(n) * (16 ^ 2) ^ i))
                n += 1
            Next
        End If
        '   5.Exif　IFD0オフセットの取得−B・L
        If ET_P.Byte_align = "4D4D" Then
            For i As Integer = 3 To 0 Step -1
                ET_P.FastIFDOfs += ((exifBinArray(n) * (16 ^ 2) ^ i))
                n += 1
            Next
        End If
        '   6.Ｉﾌﾞデータ全部取得 
        Try
            ' Turns IFD0's relative offset into an absolute index in exifBinArray. The Try returns
            ' False if the Long sum overflows the Integer n.
            n = ET_P.ofsPoint + ET_P.FastIFDOfs
        Catch ex As Exception
            Return False
        End Try

        IfdArea.Clear()
        Try
            ' Any index past the list end caused by bad offsets or counts, or a type code beyond
            ' BCT, throws inside SplitTag and ends here as False.
            SplitTag(exifBinArray, n)
        Catch ex As Exception
            Return False
        End Try
        '   7.　Ｉフダクター作成
        Ifc = MJ_Thumb.FncGetEncoderInfo("image/jpeg")
        Dim Eco As Encoder = Encoder.Quality                            '   画質設定
        Dim ea As EncoderParameters
        Dim ep As EncoderParameter
        ' Thumbnail replacement assumes the old thumbnail lies at the end of the copied segment.
        ' Everything from its start onward is cut, and the new JPEG bytes are appended in its
        ' place, so the offset entry stays valid and only the length entry needs rewriting.
        If ThumbImg IsNot Nothing Then
            Dim i As Integer
            Dim n1 As Integer = 0
            Dim nn As Integer = 0
            Dim m1 As Integer = 0
            For i = 0 To ET_P.P.Length - 1
                If ET_PixelXDimension = ET_P.P(i).Tag Then
                    ' ConvertByte overwrites the entry's value field in exifBinArray with the new
                    ' width. Its result is not checked, so a value it cannot write leaves the old
                    ' one in place.
                    ConvertByte(exifBinArray, i, NewImg.Width, ET_P.ofsPoint)
                End If
                If ET_PixelYDimension = ET_P.P(i).Tag Then
                    ConvertByte(exifBinArray, i, NewImg.Height, ET_P.ofsPoint)
                End If
                ' For big-endian files, ValData is reversed in place so the loop can weight byte k
                ' by 256^k. For example, 00 00 02 00 becomes 00 02 00 00, which gives 512. The
                ' entry's ValData stays reversed afterwards.
                If ET_JPEGInterchangeFormat = ET_P.P(i).Tag Then
                    If ET_P.Byte_align = "4D4D" Then
                        Array.Reverse(ET_P.P(i).ValData)
                    End If
                    For k As Integer = 0 To ET_P.P(i).ValData.Length - 1
                        n1 += (ET_P.P(i).ValData(k) * (16 ^ 2) ^ k)
                    Next
                End If
                ' nn remembers which entry holds the thumbnail length so it can be rewritten once
                ' the new thumbnail's size is known.
                If ET_JPEGInterchangeFormatLength = ET_P.P(i).Tag Then
                    nn = i
                    If ET_P.Byte_align = "4D4D" Then
                        Array.Reverse(ET_P.P(i).ValData)
                    End If
                    For k As Integer = 0 To ET_P.P(i).ValData.Length - 1
                        m1 += (ET_P.P(i).ValData(k) * (16 ^ 2) ^ k)
                    Next
                End If
            Next
            ' AppSize + 4 is the byte count from file start to the end of APP1 (SOI, marker and
            ' length) when APP1 follows SOI. n1 + 12 is the thumbnail's absolute start in that
            ' layout, since 12 equals ofsPoint there. For example, length 4660 and n1 512 give
            ' 4664 - 524 = 4140 bytes removed from index 524, which leaves 524 bytes.
            exifSize = Convert16to10(ET_P.AppSize) + 4
            exifSize -= (n1 + 12)
            exifBinArray.RemoveRange(n1 + ET_P.ofsPoint, exifSize)   '大きなサイズの場合サムネイル４隅は
            'スムージング処理
            Dim smoothImag As Image           '   スムージング後のイメージ
            ' The new thumbnail is a Bitmap copy of what MJ_Thumb.TH_FncCenterthumb returns for
            ' ThumbImg with 160 and 120, encoded below at quality 80.
            smoothImag = New Bitmap(MJ_Thumb.TH_FncCenterthumb(ThumbImg, 160, 120))
            Using BB As New System.IO.MemoryStream
                ea = New EncoderParameters(1)
                ep = New EncoderParameter(Eco, 80)
                ea.Param(0) = ep
                smoothImag.Save(BB, Ifc, ea)
                ep.Dispose()
                ea.Dispose()
                Dim bb1() As Byte
                Dim L0 As String
                Dim lo As Integer
                BB.Seek(0, System.IO.SeekOrigin.Begin)
                ' CheckExif consumes the SOI. ExifCheck, with FF01 True, then returns either the
                ' position after an APP1 marker or, when an APP0 is followed by another marker,
                ' that marker's index.
                CheckExif(BB)
                Dim ofs2 As Long = ExifCheck(BB, , True)
                BB.Seek(0, System.IO.SeekOrigin.Begin)
                Dim ff As List(Of Byte)
                ff = New List(Of Byte)
                For b As Long = 0 To BB.Length - 1
                    ff.Add(CByte(BB.ReadByte()))
                Next
                ' Keeps the two SOI bytes and drops indices 2 through ofs2 - 1. In the APP0 case
                ' this leaves SOI followed directly by the marker that came after APP0.
                ff.RemoveRange(2, ofs2 - 2)
                smoothImag.Dispose()
                smoothImag = Nothing
                BB.Dispose()
                lo = ff.Count
                ' Writes the new thumbnail byte count into the JPEGInterchangeFormatLength entry.
                MJ_ExifReader.ConvertByte(exifBinArray, nn, lo, ET_P.ofsPoint)      'SIZE修正
                exifBinArray.AddRange(ff)
                ' The new APP1 length is the list size minus SOI and marker (4 bytes), written
                ' big-endian into indices 4 and 5. For example, 0x0ABC gives GetBytes BC 0A 00 00;
                ' after reversal that is 00 00 0A BC, so 0A and BC are written. Only the low 16
                ' bits survive.
                lo = exifBinArray.Count - 4
                L0 = Hex(lo)
                bb1 = BitConverter.GetBytes(lo)
                If BitConverter.IsLittleEndian Then
                    Array.Reverse(bb1)
                    exifBinArray(4) = bb1(2)
                    exifBinArray(5) = bb1(3)
                Else
                    exifBinArray(4) = bb1(0)
                    exifBinArray(5) = bb1(1)
                End If
                ff.Clear()
            End Using

        End If
        ' Without a thumbnail, only the pixel dimensions change, and the source's embedded
        ' thumbnail bytes are carried over untouched.
        If ThumbImg Is Nothing Then
            For p As Integer = 0 To ET_P.P.Length - 1
                If ET_PixelXDimension = ET_P.P(p).Tag Then
                    ConvertByte(exifBinArray, p, NewImg.Width, ET_P.ofsPoint)
                End If
                If ET_PixelYDimension = ET_P.P(p).Tag Then
                    ConvertByte(exifBinArray, p, NewImg.Height, ET_P.ofsPoint)
                End If
            Next
        End If

        '   12.　新しいファイルにイメージの書き込み
        Using BBB As New System.IO.MemoryStream                      '   スムージング前のイメージストリーム
            ea = New EncoderParameters(1)
            ep = New EncoderParameter(Eco, QR)
            ea.Param(0) = ep
            NewImg.Save(BBB, Ifc, ea)
            ep.Dispose()
            ea.Dispose()
            ' FileMode.Create truncates any existing file at SavePath.
            ReadFileStream = System.IO.File.Open(SavePath, System.IO.FileMode.Create)
            Using bw As New System.IO.BinaryWriter(ReadFileStream)
                Dim Add As Integer
                Dim HeadSize As Integer
                Dim SizeBytes() As Byte
                ' An ofsPoint of 12 means the source had APP1 right after SOI, so exifBinArray
                ' already begins with SOI, the marker and a length that is correct after any
                ' rewrite. Only the encoded image is then appended from offset Add onward, which
                ' drops its SOI and any APP0.
                If ET_P.ofsPoint = 12 Then                                          ' 12.-2　Markerがつかない場合
                    BBB.Seek(0, System.IO.SeekOrigin.Begin)
                    CheckExif(BBB)
                    Add = ExifCheck(BBB, , True)
                    bw.Write(exifBinArray.ToArray)
                    bw.Write(BBB.ToArray, Add, BBB.Length - Add)
                Else
                    ' 12.-1　Markerがつく場合
                    HeadSize = exifBinArray.Count - CInt(ET_P.ofsPoint) + 8
                    SizeBytes = BitConverter.GetBytes(CLng(HeadSize))
                    If BitConverter.IsLittleEndian Then
                        ' Writes the length big-endian into header indices 4 and 5. On a
                        ' little-endian host, SizeBytes(1) is the high byte. JpegExifHader is
                        ' module-level, so these bytes stay changed until the next call overwrites
                        ' them.
                        JpegExifHader(4) = SizeBytes(1)
                        JpegExifHader(5) = SizeBytes(0)
                    Else
                        JpegExifHader(4) = SizeBytes(0)
                        JpegExifHader(5) = SizeBytes(1)
                    End If
                    bw.Write(JpegExifHader)
                    bw.Write(exifBinArray.ToArray, CInt(ET_P.ofsPoint), exifBinArray.Count - CInt(ET_P.ofsPoint))
                    BBB.Seek(0, System.IO.SeekOrigin.Begin)
                    CheckExif(BBB)
                    Add = ExifCheck(BBB, , True)
                    bw.Write(BBB.ToArray, Add, CInt(BBB.Length - Add))
                End If
                bw.Close()
            End Using
            ReadFileStream.Close()
            ReadFileStream.Dispose()
            BBB.Close()
            BBB.Dispose()
        End Using
        ' Because NewImg is ByRef, disposing it and setting it to Nothing also leaves the caller's
        ' variable Nothing after a successful write.
        exifBinArray.Clear()
        If NewImg IsNot Nothing Then
            NewImg.Dispose()
            NewImg = Nothing
        End If

        Return True

    End Function
    '**************************************************************************************************************
    '                   Exif　Iﾌﾞの取得
    '--------------------------------------------------------------------------------------------------------------
    Private Function SplitTag(ByRef ByteList As List(Of Byte), ByVal OfsPoint As Long) As Boolean

        ' Reads one IFD at absolute index OfsPoint and appends its entries to ET_P.P. It first
        ' recurses into the next IFD of the chain, then, if an Exif IFD pointer was seen, into
        ' that sub-IFD. Out-of-line values are copied into Value using offsets relative to
        ' ET_P.ofsPoint.
        If ByteList.Count < OfsPoint Then Return False
        Dim TagP As Integer = OfsPoint
        Dim IFDcount As Integer         '   タグの個数
        Dim IFDcount2 As Integer
        Dim NextP As Long
        Dim i As Integer
        ' Big-endian: the two-byte entry count has its first byte weighted 256.
        If ET_P.Byte_align = "4D4D" Then
            IFDcount = 0
            For i = 1 To 0 Step -1
                IFDcount += (ByteList(TagP) * ((16 ^ 2) ^ i))
                TagP += 1
            Next
            ' A zero entry count ends this branch with False without reading any entries or the
            ' next-IFD pointer.
            If IFDcount = 0 Then Return False
            ' The IFD's full byte range is claimed here. If any byte of it was already read, for
            ' example when the next-IFD pointer loops back, parsing of this IFD stops.
            If Not MarkIfdArea(OfsPoint, IFDcount, ByteList.Count) Then Return False
            IFDcount2 = 0
            ' New entries go after those already in ET_P.P, so IFD0, chained IFDs and the Exif
            ' sub-IFD share one array.
            If ET_P.P IsNot Nothing Then
                IFDcount2 = ET_P.P.Length
                IFDcount += ET_P.P.Length
            End If
            ReDim Preserve ET_P.P(IFDcount - 1)
            For m As Integer = IFDcount2 To ET_P.P.Length - 1
                Dim ReadByte As List(Of Byte)
                ReadByte = New List(Of Byte)

                ' point is the absolute index of the entry's first byte. ConvertByte later adds 8
                ' to it to reach the 4-byte value field.
                ET_P.P(m).point = TagP
                For t6 As Integer = 1 To 12             '   1エントリーのバイト数　12
                    ReadByte.Add(ByteList(TagP))
                    TagP += 1
                Next
                ET_P.P(m).ByteValue = ReadByte.ToArray
                ReadByte.Clear()
                Dim tt As Integer = 0
                ' Tag, Type and ValCount are summed big-endian from bytes 0-1, 2-3 and 4-7.
                ' ValData keeps bytes 8-11 as stored.
                For s As Integer = 1 To 0 Step -1
                    ET_P.P(m).Tag += ET_P.P(m).ByteValue(tt) * (16 ^ 2) ^ s
                    tt += 1
                Next
                For S2 As Integer = 1 To 0 Step -1
                    ET_P.P(m).Type += ET_P.P(m).ByteValue(tt) * (16 ^ 2) ^ S2
                    tt += 1
                Next
                For S3 As Integer = 3 To 0 Step -1
                    ET_P.P(m).ValCount += ET_P.P(m).ByteValue(tt) * (16 ^ 2) ^ S3
                    tt += 1
                Next
                '*****
                ReDim ET_P.P(m).ValData(3)
                For s4 As Integer = 0 To 3
                    ET_P.P(m).ValData(s4) = ET_P.P(m).ByteValue(tt)
                    tt += 1
                Next
                ' Size is BCT(Type) x ValCount. For example, type 2 with count 20 is 20 bytes, so
                ' ValData is an offset. Type 3 with count 2 is exactly 4 bytes, so the value is
                ' inline and Value stays Nothing.
                Dim D1 As Long = BCT(ET_P.P(m).Type) * ET_P.P(m).ValCount         '   Valueサイズ
                If D1 > 4 Then  '   data
                    tt = 0
                    Dim nP As Long = 0
                    For s4 As Integer = 3 To 0 Step -1
                        nP += ET_P.P(m).ValData(s4) * (16 ^ 2) ^ tt
                        tt += 1
                    Next
                    Dim b As List(Of Byte)
                    b = New List(Of Byte)
                    For v As Long = ET_P.ofsPoint + nP To ET_P.ofsPoint + nP + D1 - 1
                        b.Add(ByteList(v))
                    Next
                    ET_P.P(m).Value = b.ToArray
                    b.Clear()
                End If
                ' If several entries carry the Exif IFD pointer tag, the last one seen wins.
                If ET_P.P(m).Tag = ET_ExifIFDPointer Then ExifFid = m
            Next
            ' The 4 bytes after the last entry are the next-IFD offset, relative to ofsPoint. Zero
            ' ends the chain.
            For i = 3 To 0 Step -1
                NextP += (ByteList(TagP) * ((16 ^ 2) ^ i))
                TagP += 1
            Next
            ' The recursive result is ignored. A chained IFD that fails, for example with zero
            ' entries, just ends the chain.
            If NextP > 0 AndAlso NextP < ByteList.Count - 1 Then
                SplitTag(ByteList, NextP + ET_P.ofsPoint)
            End If
        End If
        '   4949
        If ET_P.Byte_align = "4949" Then
            IFDcount = 0
            For i = 0 To 1
                IFDcount += (ByteList(TagP) * ((16 ^ 2) ^ i))
                TagP += 1
            Next
            If IFDcount = 0 Then Return False
            If Not MarkIfdArea(OfsPoint, IFDcount, ByteList.Count) Then Return False
            IFDcount2 = 0
            If ET_P.P IsNot Nothing Then
                IFDcount2 = ET_P.P.Length
                IFDcount += ET_P.P.Length
            End If
            ReDim Preserve ET_P.P(IFDcount - 1)
            For m As Integer = IFDcount2 To ET_P.P.Length - 1
                Dim ReadByte As List(Of Byte)
                ReadByte = New List(Of Byte)
                ET_P.P(m).point = TagP
                For t6 As Integer = 1 To 12             '   1エントリーのバイト数　12
                    ReadByte.Add(ByteList(TagP))
                    TagP += 1
                Next
                ET_P.P(m).ByteValue = ReadByte.ToArray
                ReadByte.Clear()
                Dim tt As Integer = 0
                For s As Integer = 0 To 1
                    ET_P.P(m).Tag += ET_P.P(m).ByteValue(tt) * (16 ^ 2) ^ s
                    tt += 1
                Next
                For S2 As Integer = 0 To 1
                    ET_P.P(m).Type += ET_P.P(m).ByteValue(tt) * (16 ^ 2) ^ S2
                    tt += 1
                Next
                For S3 As Integer = 0 To 3
                    ET_P.P(m).ValCount += ET_P.P(m).ByteValue(tt) * (16 ^ 2) ^ S3
                    tt += 1
                Next
                '*****
                ReDim ET_P.P(m).ValData(3)
                For s4 As Integer = 0 To 3
                    ET_P.P(m).ValData(s4) = ET_P.P(m).ByteValue(tt)
                    tt += 1
                Next
                Dim D1 As Long = BCT(ET_P.P(m).Type) * ET_P.P(m).ValCount         '   Valueサイズ
                If D1 > 4 Then  '   data
                    tt = 0
                    Dim nP As Long = 0
                    For s4 As Integer = 0 To 3
                        nP += ET_P.P(m).ValData(s4) * (16 ^ 2) ^ tt
                        tt += 1
                    Next
                    Dim b As List(Of Byte)
                    b = New List(Of Byte)
                    For v As Long = ET_P.ofsPoint + nP To ET_P.ofsPoint + nP + D1 - 1
                        b.Add(ByteList(v))
                    Next
                    ET_P.P(m).Value = b.ToArray
                    b.Clear()
                End If
                ' Index 0 is never treated as a pending pointer, because the check below requires
                ' ExifFid > 0.
                If ET_P.P(m).Tag = ET_ExifIFDPointer Then ExifFid = m
            Next

            For i = 0 To 3
                NextP += (ByteList(TagP) * ((16 ^ 2) ^ i))
                TagP += 1
            Next
            ' Because this recursion runs before the check below, the deepest call of the IFD0
            ' chain is the one that sees ExifFid and follows it. Outer frames then find -1.
            If NextP > 0 AndAlso NextP < ByteList.Count - 1 Then
                SplitTag(ByteList, NextP + ET_P.ofsPoint)
            End If
        End If

        ' Decodes the Exif pointer entry's inline 4-byte value as an offset from ofsPoint. ExifFid
        ' is cleared before recursing so the sub-IFD is parsed once.
        If ExifFid > 0 Then
            Dim R2 As Long = 0
            If ET_P.Byte_align = "4949" Then
                For s4 As Integer = 0 To 3
                    R2 += ET_P.P(ExifFid).ValData(s4) * (16 ^ 2) ^ s4
                Next
            Else
                Dim ta As Integer = 0
                For s4 As Integer = 3 To 0 Step -1
                    R2 += (ET_P.P(ExifFid).ValData(s4) * (16 ^ 2) ^ ta)
                    ta += 1
                Next
            End If
            ExifFid = -1
            SplitTag(ByteList, R2 + ET_P.ofsPoint)

        End If
        Return True
    End Function
    '**************************************************************************************************************
    '                   IFD範囲の登録（読込済み範囲と重なる場合はFalse）
    '--------------------------------------------------------------------------------------------------------------
    Private Function MarkIfdArea(ByVal StartP As Long, ByVal EntryCount As Integer, ByVal ListCount As Integer) As Boolean
        ' An IFD occupies a 2-byte count, 12 bytes per entry, and a 4-byte next pointer. For
        ' example, 10 entries at 20 cover 20 + 2 + 120 + 4 = 146, meaning indices 20..145.
        Dim EndP As Long = StartP + 2 + CLng(EntryCount) * 12 + 4
        ' A range running past the list is not recorded and is accepted. The later byte reads then
        ' throw instead.
        If EndP > ListCount Then Return True
        ' All indices are checked before any are added, so a rejected IFD leaves IfdArea
        ' unchanged.
        For v As Long = StartP To EndP - 1
            If IfdArea.Contains(v) Then Return False
        Next
        For v As Long = StartP To EndP - 1
            IfdArea.Add(v)
        Next
        Return True
    End Function
    '**************************************************************************************************************
    '               Exifヘッダーチェック
    '--------------------------------------------------------------------------------------------------------------
    Private Function CheckExif(ByRef st As System.IO.Stream, Optional ByRef WriteList As List(Of Byte) = Nothing) As Boolean
        ' Consumes exactly two bytes from the stream's current position. AndAlso skips the second
        ' read when the first byte is not FF. A match also resets APPHeader to "FFD8".
        If Convert10to16(st.ReadByte) = "FF" AndAlso Convert10to16(st.ReadByte) = "D8" Then
            ET_P.APPHeader = "FFD8"
            Return True
        End If
        Return False
    End Function
    '**************************************************************************************************************
    '                Exifのオフセットポイント取得
    '--------------------------------------------------------------------------------------------------------------
    Private Function ExifCheck(ByRef st As System.IO.Stream, Optional ByRef WriteList As List(Of Byte) = Nothing, Optional ByRef FF01 As Boolean = False) As Long
        ' Reads the two bytes after SOI as a marker. It returns the position just after an APP1
        ' marker, which is where its length field starts. After a leading APP0 it either finds
        ' APP1 or, when FF01 is True, returns the index of the marker that follows APP0. Otherwise
        ' it returns -1.
        Dim MM As String
        ' Hex gives no zero padding, but every matched case is made of two-digit bytes.
        MM = Hex(st.ReadByte)
        MM &= Hex(st.ReadByte)
        Select Case MM
            Case "FFD9" 'EOI
                Return -1
            Case "FFE1"
                ET_P.APPHeader &= "FFE1"
                Return st.Position
            Case "FFE0" 'jfif
                MM = ""
                ' The APP0 length counts its own two bytes, so seeking L - 2 from here lands on
                ' the next marker. For example, L = 16 skips 14 bytes.
                MM = Convert10to16(st.ReadByte)
                MM &= Convert10to16(st.ReadByte)
                Dim L As Long
                L = CLng("&H" & MM)
                st.Seek(L - 2, System.IO.SeekOrigin.Current)                                          'APP0ジャンプ
                MM = ""
                MM = Convert10to16(st.ReadByte)
                MM &= Convert10to16(st.ReadByte)
                If MM = "FFE1" Then
                    ET_P.APPHeader &= "FFE1"
                    Return st.Position
                End If
                ' Subtracting 2 rewinds over the two marker bytes just read, so callers can cut
                ' the stream right at that marker.
                If FF01 Then
                    Return st.Position - 2
                Else
                    Return -1
                End If
            Case Else
                Return -1
        End Select

    End Function
    '**************************************************************************************************************
    '                   10→16変換
    '--------------------------------------------------------------------------------------------------------------
    Public Function Convert10to16(ByVal Value As Integer) As String
        ' Always two uppercase hex digits; for example, 10 gives "0A" and 255 gives "FF". CByte
        ' throws for -1, the ReadByte end-of-stream value, and for anything above 255.
        Dim byteValue As Byte() = New Byte(0) {}
        Dim st As String
        byteValue(0) = CByte(Value)
        st = BitConverter.ToString(byteValue)
        Return st
    End Function
    '**************************************************************************************************************
    '                   16→10変換
    '--------------------------------------------------------------------------------------------------------------
    Private Function Convert16to10(ByVal Value As String) As Integer
        ' Parses hex text. For example, "1234" gives 4660.
        Dim l As Integer = CInt("&H" & Value)
        Return l
    End Function
    '*****************************************************************************************************************************************
    '                                     タグバイト変換処理
    '----<概要>------------------------------------------------------------------------------------------------------------------------------
    '   蓄積されているタグ値変換してタグ書き込み用ByteListに戻す
    '   ByteListはコンバート可能で呼び出し時に削除可能なようなストラクチャーであるのはまちがい
    '----<書式>-----------------------------------------------------------------------------------------------
    '   bytelist(In/Byte)       ： 書き込み用バイトリスト
    '   i(In/Intege)            ： タグリスト番号
    '   val(In/Intege)          ： 書き換え用値の場合Size変換に引き渡し
    '   val1(In/Intege)         ： OfsPointよりもポイントが大きな場合計算するための数
    '----<改訂履歴>-------------------------------------------------------------------------------------------
    '   21.11.01    基本タグバイト変換処理としてルーチンを作り始め([k104-mjviewer 別スレッド]　10181～10220　の部分を汎用化)
    '   22.04.27                                           PixelXdimension書き込みエラー修正(int16への書き込み)
    '                viewerオプションの書き込みのために作成([k104-mjviewer 別スレッド]　10181～10220　の部分)  
    '-------------------------------------------------------------------------------------------------------
    Private Function ConvertByte(ByRef bytelist As List(Of Byte), ByVal i As Integer, Optional ByVal Val As Integer = 0, Optional Val1 As Integer = 0) As Boolean
        ' Overwrites the value field of entry i inside bytelist with Val, in the file's byte
        ' order. Only single-value 4-byte and 2-byte types are handled; everything else returns
        ' False and leaves the list unchanged.
        Dim d As Object = Val
        Dim bb01() As Byte = Nothing                            '   書き込み用バイト
        Dim Tagpoint As Integer                                 '   書き込み配列ポイント
        Dim ValCount As Integer = ET_P.P(i).ValCount            '   書き込み個数
        Dim TagDataByteCount As Integer = BCT(ET_P.P(i).Type)   '   データ数１データの書き込みバイト数
        Dim IsLittleEndian As Boolean = BitConverter.IsLittleEndian     '   書き込みエンディアン
        Dim LittleEndian As Boolean = True
        If ET_P.Byte_align = "4D4D" Then LittleEndian = False
        ' point is already absolute, and callers pass Val1 = ofsPoint, so this resolves to point +
        ' 8: past tag (2), type (2) and count (4), onto the value field.
        Tagpoint = ET_P.P(i).point + ET_P.ofsPoint + 8 - Val1                'Val1分足しておく本体がOverしている場合の計算
        '---- 範囲外の場合リターン---------------------------------------------------------
        If Tagpoint < 0 OrElse bytelist.Count - TagDataByteCount < Tagpoint Then Return False
        '-----------------------------------------------------------------------------------
        Select Case TagDataByteCount                            '   種類によって変換関数変更
            ' Bytes are reversed only when host order and file order differ. For example, on a
            ' little-endian host with a "4D4D" file, 4000 gives A0 0F 00 00, which is written as
            ' 00 00 0F A0.
            Case 4
                If ValCount > 1 Then Return False               '   データ転数４バイトで複数データの場合
                bb01 = BitConverter.GetBytes(CInt(d))           '   バイト変換
                If IsLittleEndian Then
                    If Not LittleEndian Then Array.Reverse(bb01)
                Else
                    If LittleEndian Then Array.Reverse(bb01)
                End If
                For s As Integer = 0 To 3
                    bytelist(Tagpoint + s) = bb01(s)
                Next
            ' CShort throws OverflowException for values above 32767, so a larger width or height
            ' cannot go into a 2-byte entry.
            Case 2
                If ValCount > 1 Then Return False
                bb01 = BitConverter.GetBytes(CShort(d))
                If IsLittleEndian Then
                    If Not LittleEndian Then Array.Reverse(bb01)
                Else
                    If LittleEndian Then Array.Reverse(bb01)
                End If
                For s As Integer = 0 To 1
                    bytelist(Tagpoint + s) = bb01(s)
                Next
            Case Else
                Return False

        End Select
        Return True
    End Function
    '****************************************************************************************************************************
    '          ヌキ出し
    '----------------------------------------------------------------------------------------------------------------------------
    Public Function FncStrNuki(ByVal StrPath As String, ByVal sarch1 As String, ByVal sarch2 As String) As String
        ' Returns the text between the first sarch1 and the next sarch2 after it, or "" if either
        ' is missing. Skipping a + 1 drops exactly one character, so sarch1 is taken as one
        ' character. For example, " 28/10(2.8)" with "(" and ")" gives "2.8".
        With StrPath
            Dim a As Integer = .IndexOf(sarch1)
            If a < 0 Then Return ""
            Dim b As Integer = .IndexOf(sarch2, a + 1)
            If b < 0 Then Return ""
            Return .Substring(a + 1, b - a - 1)
        End With
    End Function
#Region " EXIF Reader処理 "

    '****************************************************************************************************
    '   EXIF を読み込む
    '***************************************************************************************************

    '************************************************************************************************************************************************
    '           ファイルデータ取得
    '   <Function>
    '           GetExifObj
    '   <Summary>
    '           ファイルをオープンしてデータ取得
    '***********************************************************************************************************************************
    Private Sub GetExifObj(ByVal obj As String)

        ' Loads obj with System.Drawing and fills ExifRead with its path parts, size, selected
        ' Exif display strings and a thumbnail. If loading without validation fails, it retries
        ' with validation and keeps only the dimensions. If that also fails, it clears everything.
        If ExifRead.ObjThumb IsNot Nothing Then
            ExifRead.ObjThumb.Dispose()
            ExifRead.ObjThumb = Nothing
        End If
        ExifRead.ObjFilePath = obj                                          'ファイルパス
        ExifRead.ObjFileName = System.IO.Path.GetFileName(obj)              'ファイル名　ファイル名のみ
        ExifRead.ObjKakutyousi = System.IO.Path.GetExtension(obj)           '拡張子
        Dim Img As Image = Nothing                                   'ファイル開く
        Dim stream As System.IO.FileStream = Nothing          'リリース置き場
        Img = Nothing
        Try
            stream = System.IO.File.OpenRead(obj)
            ' The first load skips image-data validation. Any exception from here to the end of
            ' the Try, including from the property readers, moves to the validated retry.
            Img = System.Drawing.Image.FromStream(stream, False, False)
            'ファイルストリームバリデーション

            ExifRead.ObjWidth = Img.Width                       'イメージの幅
            ExifRead.ObjHigth = Img.Height                      'イメージの高さ
            ExifRead.ObjGaso = ExifRead.ObjWidth * ExifRead.ObjHigth * 0.0001       'ピクセル数
            ' FncExif relies on this list having the same index order as PropertyItems.
            Dim exifIDPc As Integer() = Img.PropertyIdList      'archiving
            ExifRead.ObjExif.ExifCamera = FncExif(Img, ET_Model, exifIDPc)         'カメラ機種名
            ExifRead.ObjExif.ExifCompany = FncExif(Img, ET_Make, exifIDPc)         'メーカー
            ExifRead.ObjExif.ExifDate = FncExif(Img, ET_DateTimeDigitized, exifIDPc)     '撮影日
            ' Keeps the date part of the Exif date text. For example, "YYYY:MM:DD hh:mm:ss"
            ' becomes "YYYY.MM.DD".
            ExifRead.ObjExif.ExifDate = Replace(Left(ExifRead.ObjExif.ExifDate, 10), ":", ".")
            ExifRead.ObjExif.ExifFNomber = FncStrNuki(FncExif(Img, ET_FNumber, exifIDPc), "(", ")")   '絞り
            ExifRead.ObjExif.ExifIso = FncExif(Img, ET_ISOSpeedRatings, exifIDPc)         'ISO
            ' ExposureTime 1/250 is formatted by ValueInString as " 1/250(1/250)", and the
            ' parenthesised part "1/250" is kept.
            ExifRead.ObjExif.ExifSSpeed = FncStrNuki(FncExif(Img, ET_ExposureTime, exifIDPc), "(", ")")  'シャッタースピード
            ' Array.IndexOf gives -1 when there is no embedded thumbnail property, which makes
            ' ThumbGet build one from the full image.
            ExifRead.ObjExif.ExifThumb = ThumbGet(Img, Array.IndexOf(exifIDPc, ET_ThumbData))     'サムネイルイメージ
            ExifRead.ObjExif.ExifLens = FncStrNuki(FncExif(Img, ET_FocalLength, exifIDPc), "(", ")")
            ExifRead.ObjExif.ExifEV = FncStrNuki(FncExif(Img, ET_ExposureBiasValue, exifIDPc), "(", ")")
            ExifRead.ObjExif.ExifMeter = FncExif(Img, ET_MeteringMode, exifIDPc)

        Catch ex As Exception
            If Img IsNot Nothing Then Img.Dispose()
            If stream IsNot Nothing Then stream.Dispose()
            ' The retry reopens the file and validates the image data. Only an ArgumentException
            ' is handled here.
            stream = System.IO.File.OpenRead(obj)
            Try
                Img = System.Drawing.Image.FromStream(stream, False, True)
            Catch ex2 As ArgumentException
                ExifRead.ObjGaso = Nothing
                ExifRead.ObjHigth = Nothing
                ExifRead.ObjWidth = Nothing
                ExifRead.ObjExif.ExifCamera = ""
                ExifRead.ObjExif.ExifCompany = ""
                ExifRead.ObjExif.ExifDate = ""
                ExifRead.ObjExif.ExifFNomber = ""
                ExifRead.ObjExif.ExifIso = ""
                ExifRead.ObjExif.ExifSSpeed = ""
                ExifRead.ObjExif.ExifLens = ""
                ExifRead.ObjExif.ExifEV = ""
                ExifRead.ObjExif.ExifMeter = ""
                ExifRead.ObjExif.ExifThumb = Nothing
                ' Exit Sub still runs the Finally block, so the stream is released.
                Exit Sub

            End Try

            ' The image loads but its metadata could not be read, so the size is kept and every
            ' Exif field is blanked.
            ExifRead.ObjGaso = Img.Width * Img.Height * 0.0001       'ピクセル数
            ExifRead.ObjHigth = Img.Height                      'イメージの高さ
            ExifRead.ObjWidth = Img.Width                       'イメージの幅
            ExifRead.ObjExif.ExifCamera = ""
            ExifRead.ObjExif.ExifCompany = ""
            ExifRead.ObjExif.ExifDate = ""
            ExifRead.ObjExif.ExifFNomber = ""
            ExifRead.ObjExif.ExifIso = ""
            ExifRead.ObjExif.ExifSSpeed = ""
            ExifRead.ObjExif.ExifLens = ""
            ExifRead.ObjExif.ExifEV = ""
            ExifRead.ObjExif.ExifMeter = ""
            ExifRead.ObjExif.ExifThumb = Nothing
        Finally
            ' Img is disposed here even after ThumbGet rotated it. ObjThumb itself is not assigned
            ' anywhere in this method.
            If Img IsNot Nothing Then
                Img.Dispose()
                Img = Nothing
            End If
            If stream IsNot Nothing Then
                stream.Dispose()
                stream = Nothing
            End If
        End Try
    End Sub
    '****************************************************************************************************************
    '                       Exifサムネイルイメージの取得
    '----------------------------------------------------------------------------------------------------------------
    Private Function ThumbGet(ByRef orig As Image, ByVal index As Integer) As Image
        ' Fits the image into a 175 x 118 box, rotating portrait images in place first. That
        ' rotation changes the caller's Image, but only after GetExifObj has stored the unrotated
        ' width and height.
        Dim Th As Integer                               '縦
        Dim ic As New ImageConverter                    ''イメージコンバーター
        Dim resizeRatio As Double                       '起こしファイルのアスペクト比
        Dim aspectRatio As Double
        Dim SyukuX As Integer

        Dim thumbImg As Image = Nothing
        If orig.Height > orig.Width Then
            orig.RotateFlip(RotateFlipType.Rotate90FlipNone)
        End If

        ' For example, 4000 x 3000 gives a ratio of 1.333, below 175 / 118 = 1.483, so Th = 118
        ' and SyukuX = 157. A 6000 x 3000 image gives SyukuX = 175 and Th = 88.
        resizeRatio = orig.Width / orig.Height                          ''イメージのアスペクト
        aspectRatio = 175 / 118
        If resizeRatio > aspectRatio Then
            SyukuX = 175
            Th = SyukuX / resizeRatio
        Else
            Th = 118
            SyukuX = 118 * resizeRatio
        End If
        ' With no ThumbData property the sizes above go unused, and MJ_Thumb.TH_FncExifThumb is
        ' given the box size.
        If index = -1 Then

            thumbImg = MJ_Thumb.TH_FncExifThumb(orig, 175, 118)
            Return thumbImg
        End If

        ' GDI+ GetThumbnailImage scales the embedded thumbnail when the image carries one.
        thumbImg = orig.GetThumbnailImage(SyukuX, Th, New Image.GetThumbnailImageAbort(AddressOf MJ_Photo.dummy), IntPtr.Zero)
        Return thumbImg
    End Function
    '******************************************************************************************
    '                   Exif情報取得
    '------------------------------------------------------------------------------------------
    Private Function FncExif(ByRef bmp As Bitmap, ByRef pi As Integer, ByRef Idlist() As Integer) As String
        ' Looks up property pi by its position in Idlist and formats it through GetByteAndValue,
        ' always decoding as Endian.II. It returns "0" when the property is absent and "" on any
        ' exception.
        Dim s As String = ""
        Try
            Dim indexNo As Integer = Array.IndexOf(Idlist, pi)
            If 0 <= indexNo Then
                Dim pItem As PropertyItem = bmp.PropertyItems(indexNo)
                Dim pType As String = pItem.Type.ToString("0")
                Dim bytes() As Byte = pItem.Value
                ' インデックス番号から内容を取得し、インデックスの型と値を文字列で返す
                GetByteAndValue(Endian.II, bytes, pItem.Type, pItem.Len / BCT(pItem.Type), s, pi)
                Return s
            End If
            s = "0"
            Return s
        Catch ex As Exception
            s = ""
            Return s
        End Try
    End Function
    '*********************************************************************************************************************
    '                       Exif値処理
    '---------------------------------------------------------------------------------------------------------------------
    Friend Sub GetByteAndValue(ByVal E As Endian, ByVal B() As Byte, ByVal T As Integer, ByVal C As Integer, ByRef rV As String, Optional ByRef pi As Integer = Nothing)
        ' d becomes the total byte size. For example, type 3 with count 4 gives 2 x 4 = 8.
        Dim d As Integer = BCT(T)                                           ' Type:1データ　バイト数
        d *= C                                                      ' d:データ数
        ValueInString(E, B, d, T, C, rV, pi)
    End Sub

    '***************************************************************************************************************
    ''' <summary>
    ''' エクシフデータ
    ''' </summary>
    ''' <param name="E"></param>
    ''' <param name="rB"></param>
    ''' <param name="d"></param>
    ''' <param name="T"></param>
    ''' <param name="C"></param>
    ''' <param name="rV"></param>
    ''' <param name="pi"></param>
    ''' <remarks></remarks>
    Private Sub ValueInString(ByVal E As Endian, ByVal rB() As Byte,
    ByVal d As Integer, ByVal T As Integer, ByVal C As Integer,
    ByRef rV As String, Optional ByRef pi As Integer = Nothing)

        ' Formats C values of type T from rB as text, each numeric value prefixed by a space.
        ' Rationals appear as " n/d(x)", where x is "1/q" for a proper fraction or the decimal
        ' quotient otherwise. Types without a case leave rV empty.
        rV = ""
        Dim i As Integer

        Select Case T
            Case ET_BYTE

                For i = 0 To C - 1                              ' 1byte
                    Dim v As Short
                    v = ConvUInt8(rB, (i * 1), E)               '   UInt8   1byte
                    rV &= " " & v.ToString("0")
                    ' The value is appended before this check, so at most 32 values (i = 0..31)
                    ' are printed.
                    If 30 < i Then Exit For                     ' 30まで
                Next

            Case ET_ASCII
                ' Reads d - 1 characters, so the final byte counted by the entry is left out.
                rV = ConvAscii(rB, 0, d - 1)                    '   Ascii  
            Case ET_USHORT
                For i = 0 To C - 1                              '   UInt16  2byte
                    Dim v As Integer
                    v = ConvUInt16(rB, ((i * 2) + 0), E)
                    rV &= " " & v.ToString("0")
                Next i
            Case ET_ULONG
                For i = 0 To C - 1                              'UInt32  4byte
                    Dim v As Long
                    v = ConvUInt32(rB, ((i * 4) + 0), E)
                    rV &= " " & v.ToString("0")
                Next i
            Case ET_URATIONAL
                For i = 0 To C - 1                              ' UInt32 分数
                    Dim V1 As Long                              ' 分子
                    Dim V2 As Long                              ' 分母
                    Dim V3 As String                            ' 小数点
                    V1 = ConvUInt32(rB, (i * 8), E)
                    V2 = ConvUInt32(rB, ((i * 8) + 4), E)

                    V3 = ""
                    ' A proper fraction is shown as 1 over the integer quotient. For example,
                    ' 1/250 gives "1/250", and 10/3000 gives "1/300". Otherwise the Double
                    ' quotient is used, so 28/10 gives "2.8", and a zero denominator yields the
                    ' text of NaN or infinity rather than an exception.
                    If (0 < V1) AndAlso (V1 < V2) Then
                        V3 = "1/" & (V2 \ V1).ToString("0")
                    Else
                        Dim vv As Double = V1 / V2
                        V3 = vv.ToString
                    End If
                    rV &= " " & V1.ToString("0") & "/" & V2.ToString("0") & "(" & V3 & ")"
                Next
            Case ET_UNDEFINED
                ' Undefined data is shown as at most 30 byte-characters.
                If 30 < d Then
                    d = 30
                End If
                rV = ConvAscii(rB, 0, d)

            Case 8                                                  '   Int16
                For i = 0 To C - 1
                    Dim v As Short
                    v = ConvInt16(rB, (i * 2), E)
                    rV &= " " & v.ToString("0")
                Next i
            Case ET_LONG
                For i = 0 To C - 1
                    Dim v As Integer
                    v = ConvInt32(rB, (i * 4), E)
                    rV &= " " & v.ToString("0")
                Next i
            Case ET_RATIONAL
                For i = 0 To C - 1
                    Dim V1 As Integer
                    Dim V2 As Integer
                    Dim V3 As String            ' -1/10000
                    V1 = ConvInt32(rB, (i * 8), E)          ' Int32  8*i
                    V2 = ConvInt32(rB, ((i * 8) + 4), E)    ' Int32  8*i+4
                    V3 = ""
                    ' Exposure bias is rounded to one decimal with ToHalfAdjust. For example, -2/3
                    ' = -0.667 gives -0.7, and 1/3 gives 0.3.
                    If pi = ET_ExposureBiasValue Then
                        V3 = ToHalfAdjust(V1 / V2, 1)
                    ElseIf (0 < V1) AndAlso (V1 < V2) Then
                        V3 = "1/" & (V2 \ V1).ToString("0")
                    Else
                        Dim vv As Double = V1 / V2
                        V3 = vv.ToString
                    End If
                    rV &= " " & V1.ToString("0") & "/" & V2.ToString("0") & "(" & V3 & ")"
                Next
            Case Else
        End Select


    End Sub
    '******************************************************************************************
    '************************************************************************************************************************************************
    '           byte→short
    '*********************************************************************************************************************************
    Friend Function ConvUInt8(ByVal B() As Byte, ByVal p As Integer, ByVal Endian As Endian) As Short
        ' Zero-extends one byte into a 16-bit value, so 255 stays 255. The Endian argument has no
        ' effect for a single byte.
        Dim a(1) As Byte
        a(0) = B(p)
        a(1) = 0
        Return BitConverter.ToInt16(a, 0)
    End Function
    '************************************************************************************************************************************************
    '           byte→short
    '*********************************************************************************************************************************
    Friend Function ConvInt16(ByVal B() As Byte, ByVal p As Integer, ByVal Endian As Endian) As Short
        ' Signed 16-bit read. For MM the two bytes are swapped before conversion, so FF FE gives
        ' -2.
        Select Case Endian
            Case Endian.II
                Return BitConverter.ToInt16(B, p)
            Case Endian.MM
                Dim a(1) As Byte
                a(0) = B(p + 1)
                a(1) = B(p + 0)
                Return BitConverter.ToInt16(a, 0)
        End Select
    End Function
    '************************************************************************************************************************************************
    '           byte→integer
    '*********************************************************************************************************************************
    Friend Function ConvUInt16(ByVal B() As Byte, ByVal p As Integer, ByVal Endian As Endian) As Integer
        ' Unsigned 16-bit read into an Int32 with zeroed upper bytes, so FF FF gives 65535 rather
        ' than -1.
        Dim a(3) As Byte
        Select Case Endian
            Case Endian.II
                a(0) = B(p + 0)
                a(1) = B(p + 1)
                a(2) = 0
                a(3) = 0
            Case Endian.MM
                a(0) = B(p + 1)
                a(1) = B(p + 0)
                a(2) = 0
                a(3) = 0
        End Select
        Return BitConverter.ToInt32(a, 0)
    End Function
    '************************************************************************************************************************************************
    '           byte→integer
    '*********************************************************************************************************************************
    Friend Function ConvInt32(ByVal B() As Byte, ByVal p As Integer, ByVal Endian As Endian) As Integer
        ' Signed 32-bit read. For MM all four bytes are reversed, so 00 00 0F A0 gives 4000.
        Select Case Endian
            Case Endian.II
                Return BitConverter.ToInt32(B, p)
            Case Endian.MM
                Dim a(3) As Byte
                a(0) = B(p + 3)
                a(1) = B(p + 2)
                a(2) = B(p + 1)
                a(3) = B(p + 0)
                Return BitConverter.ToInt32(a, 0)
        End Select
    End Function
    '************************************************************************************************************************************************
    '           byte→long
    '*********************************************************************************************************************************
    Friend Function ConvUInt32(ByVal B() As Byte, ByVal p As Integer, ByVal Endian As Endian) As Long
        ' Unsigned 32-bit read widened to Int64 with zeroed upper bytes, so FF FF FF FF gives
        ' 4294967295.
        Dim a(7) As Byte
        Select Case Endian
            Case Endian.II
                a(0) = B(p + 0)
                a(1) = B(p + 1)
                a(2) = B(p + 2)
                a(3) = B(p + 3)
                a(4) = 0
                a(5) = 0
                a(6) = 0
                a(7) = 0
            Case Endian.MM
                a(0) = B(p + 3)
                a(1) = B(p + 2)
                a(2) = B(p + 1)
                a(3) = B(p + 0)
                a(4) = 0
                a(5) = 0
                a(6) = 0
                a(7) = 0
        End Select
        Return BitConverter.ToInt64(a, 0)                             '   64bitに変換
    End Function
    '************************************************************************************************************************************************
    '           byte→Ascii文字列
    '*********************************************************************************************************************************
    Friend Function ConvAscii(ByVal B() As Byte, ByVal p As Integer, ByVal c As Integer) As String
        ' Each byte is widened to a UTF-16 code unit with a zero high byte. On a little-endian
        ' host, byte 0x41 becomes the character with code 0x41. A count of zero or less returns
        ' "".
        If c <= 0 Then Return ""
        Dim s As String = ""
        For i As Integer = 0 To c - 1
            Dim a(1) As Byte
            a(0) = B(p + i)
            a(1) = 0
            s &= BitConverter.ToChar(a, 0)
        Next
        Return s
    End Function
    '************************************************************************************************************************************************
    '           byte→Unicode文字列
    '*********************************************************************************************************************************
    Friend Function ConvUnicode(ByVal B() As Byte, ByVal p As Integer, ByVal c As Integer, ByVal Endian As Endian) As String
        ' Reads c two-byte code units starting at p, so 2c bytes are needed. MM input is swapped
        ' before conversion.
        If c <= 0 Then Return ""
        Dim s As String = ""
        For i As Integer = 0 To c - 1
            Dim a(1) As Byte
            a(0) = B(p + (i * 2))
            a(1) = B(p + (i * 2) + 1)
            Select Case Endian
                Case Endian.II
                Case Endian.MM
                    Array.Reverse(a)
            End Select
            s &= BitConverter.ToChar(a, 0)
        Next
        Return s
    End Function
    '************************************************************************************************************************************************
    '           四捨五入
    '*********************************************************************************************************************************
    Public Function ToHalfAdjust(ByVal dValue As Double, ByVal iDigits As Integer) As Double
        ' Rounds half away from zero at iDigits decimals. For example, 2.25 gives Floor(22.5 +
        ' 0.5) / 10 = 2.3, -2.25 gives Ceiling(-22.5 - 0.5) / 10 = -2.3, and 0 takes the second
        ' branch and stays 0.
        Dim dCoef As Double = System.Math.Pow(10, iDigits)

        If dValue > 0 Then
            Return System.Math.Floor(dValue * dCoef + 0.5) / dCoef
        Else
            Return System.Math.Ceiling(dValue * dCoef - 0.5) / dCoef
        End If
    End Function
#End Region

End Module
