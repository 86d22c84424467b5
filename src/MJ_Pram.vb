'*********************************************************************************************
'                   注文中のデータ
'*********************************************************************************************
Module MJ_Pram

    Public Structure STC_PrintSize
        Public PrintName As String          'サイズ名
        Public PrintSizeW As Single         '横幅(mm)
        Public PrintSizeH As Single         '縦幅(mm) 短い辺
        Public PrintHiritu As Double        '縦横比率(長辺/短辺)
        Public PrintQssCh As String         'プリンタチャンネル
        ''' <summary>
        ''' The order screen's plus and minus buttons change this together with one photo's
        ''' Size(i).order, so it tracks the size's total.
        ''' </summary>
        Public Order As Integer             '全写真の注文枚数
    End Structure
    Public Structure STC_ShopKanri
        Public MelvonorFtpUrl1 As String    '送信先FTP
    End Structure
    Public Structure STC_ShopInfo
        Public ShopName As String
        Public ShopAdd As String
        Public ShopTel As String
        Public ShopMail As String
        Public ShopUrl As String
        Public PrintTotal As Integer        '注文合計枚数
        Public MelvonorShopKanri As STC_ShopKanri
        ''' <summary>
        ''' Filled in the order of the "size" lines; its index is the size index used by InputSize
        ''' and every SelImg(n).Size().
        ''' </summary>
        Public ShopPrintSize() As STC_PrintSize
    End Structure
    Public Structure STC_ObjExif
        Public ExifDate As String
        Public ExifSSpeed As String
        Public ExifFNomber As String
        Public ExifIso As String
        Public ExifModel As String
        Public ObjWidth As Integer
        Public ObjHigth As Integer
        Public ObjGaso As Integer
        ''' <summary>
        ''' Long side over short side, so never below 1; 6000 by 4000 gives 1.5. Editing multiplies
        ''' the print height in pixels by it to get the bitmap width.
        ''' </summary>
        Public objHiritsu As Double         '長辺/短辺
    End Structure
    Public Structure STC_Kihon
        Public ObjFilePath As String
        Public ObjOnly_Filename As String
        ''' <summary>
        ''' The photo's SelImg position as four digits, so index 12 gives "0012".
        ''' </summary>
        Public ObjRead_No As String         '読込番号
        Public ObjThumb As Image
        Public ObjExif As STC_ObjExif
    End Structure
    Public Structure STC_Size
        Public order As Integer             '注文枚数
        Public PrintDate As Boolean         '日付印刷
        ''' <summary>
        ''' Once True, the next edit of this size reads the file at path instead of the original
        ''' photo.
        ''' </summary>
        Public KakoFlg As Boolean           '加工済み
        Public path As String               '加工後のファイル
        Public thumb As Image               '加工後のサムネイル
        ''' <summary>
        ''' Pixel size of the saved print-resolution file, not of the preview.
        ''' </summary>
        Public H As Integer
        Public W As Integer
    End Structure
    Public Structure STC_SelImg
        Public Kihon As STC_Kihon
        ''' <summary>
        ''' One entry per ShopPrintSize, sized when the photo is read, with no order.
        ''' </summary>
        Public Size() As STC_Size           'プリントサイズ毎
    End Structure
    Public Structure STC_OkuriSaki
        Public Post As String
        Public Add1 As String
        Public Add2 As String
        Public Add3 As String
        Public Name As String
        Public Tel As String
        Public mail As String
        Public comment As String
        Public Siharai As String            '支払方法
        Public Hasso As String              '発送方法
        Public naiyo As String              '注文内容
        Public TotalPrice As Integer
        Public RiyoPoint As Integer
        Public nokoripoint As Integer
        Public kasanpoint As Integer
        Public AddImg As Image              '宛名画像
    End Structure
    Public Structure STC_CusInfo
        Public ID As String
    End Structure

    Public ShopInfo As STC_ShopInfo
    ''' <summary>
    ''' Grows with ReDim Preserve, so photos read later are appended after those already held.
    ''' </summary>
    Public SelImg() As STC_SelImg
    Public OkuriSaki As STC_OkuriSaki
    Public cus_info As STC_CusInfo

    Public FldName As String                '注文番号(フォルダ名)
    ''' <summary>
    ''' Root of the drive the program started from, with backslashes turned into slashes; "C:\"
    ''' becomes "C:/".
    ''' </summary>
    Public FldRoot As String = System.IO.Path.GetPathRoot(System.Windows.Forms.Application.StartupPath).Replace("\", "/")  'Order/ を置く所
    Public URL As String
    Public now_URL As String
    Public dt As Date

    Public non_ftpUSER As String
    Public non_ftpPASS As String
    Public non_ftpURL0 As String
    Public non_ftpUSER0 As String
    Public non_ftpPASS0 As String
    Public non_ftpURL2 As String
    Public non_ftpUSER2 As String
    Public non_ftpPASS2 As String

    ''' <summary>
    ''' SelImg index of the clicked photo: (Page - 1) * 10 + box number.
    ''' </summary>
    Public IntBicPath As Integer            '編集中の写真
    Public InputSize As Integer             '選択中のサイズ
    ''' <summary>
    ''' Counts from 1; Hyouji clamps it to the pages that exist.
    ''' </summary>
    Public Page As Integer                  '表示中の頁
    ''' <summary>
    ''' Indexed by print size; each colour preview starts from a fresh copy of one entry.
    ''' </summary>
    Public BigImg() As Image                'サイズ毎のプレビュー
    Public ffs As String() = (From f In System.Drawing.FontFamily.Families Select f.Name).ToArray
    ''' <summary>
    ''' Passed as the JPEG encoder's quality value on every save.
    ''' </summary>
    Public QR As Long = 95                  'JPEG画質
    Public Dragfilelist As New List(Of String)
    ''' <summary>
    ''' Empty means read Dragfilelist; otherwise every .jpg or .jpeg under this drive is read.
    ''' </summary>
    Public ReadDrive As String = ""

End Module
