Option Strict Off
Option Explicit On
Friend Class ClsBlkView

    Const vbPicTypeBitmap As Short = 1

    ''' <summary>
    ''' Of these flags only IMAGE_BITMAP and LR_SHARED are used, in the LoadImage call of
    ''' GetToolbarBitmap.
    ''' </summary>
    Const IMAGE_BITMAP As Short = 0
    Const IMAGE_ICON As Short = 1
    Const IMAGE_CURSOR As Short = 2
    Const IMAGE_ENHMETAFILE As Short = 3

    Const LR_DEFAULTCOLOR As Short = 0
    Const LR_MONOCHROME As Short = 1
    Const LR_COLOR As Short = 2
    Const LR_COPYRETURNORG As Short = 4
    Const LR_COPYDELETEORG As Short = 8
    Const LR_LOADFROMFILE As Short = 16
    Const LR_LOADTRANSPARENT As Short = 32
    Const LR_DEFAULTSIZE As Short = 64
    Const LR_VGACOLOR As Short = 128
    Const LR_LOADMAP3DCOLORS As Short = 4096
    Const LR_CREATEDIBSECTION As Short = 8192
    Const LR_COPYFROMRESOURCE As Short = 16384
    Const LR_SHARED As Short = &H8000S

    ''' <summary>
    ''' Values of the picture-type byte read from a drawing's preview header; GetDrawingPreview
    ''' treats 2 and 3 as image data and anything else as unrecognized.
    ''' </summary>
    Const IVW_NOPREVIEW As Short = 0
    Const IVW_PREVIEWBITMAP As Short = 2
    Const IVW_PREVIEWWMF As Short = 3

    ''' <summary>
    ''' Raw image bytes: for type 2 a device-independent bitmap starting with its 40-byte info
    ''' header and no file header, for type 3 bytes that are written out unchanged.
    ''' </summary>
    Private mvarBuffer() As Byte
    ''' <summary>
    ''' Temp file path made once in the constructor; every WriteImage call from this instance
    ''' overwrites the same file.
    ''' </summary>
    Private mvarFileName As String
    Private mvarPicture As System.Drawing.Image
    Private testPic As System.Drawing.Image
    ''' <summary>
    ''' Hold the last failure from GetDrawingPreview or GetToolbarBitmap; the success paths leave
    ''' them as they were.
    ''' </summary>
    Private mvarErrorCode As Integer
    Private mvarErrorText As String
    ''' <summary>
    ''' Decides in WriteImage and GetBitmapPreview whether a 14-byte file header is built in front
    ''' of mvarBuffer.
    ''' </summary>
    Private mvarPictureType As Short
    ''' <summary>
    ''' Module handle of the button library, loaded on the first GetToolbarBitmap call and reused
    ''' afterwards.
    ''' </summary>
    Private mvarhInst As Integer

    Private Structure GUID
        Dim Data1 As Integer
        Dim Data2 As Short
        Dim Data3 As Short
        <VBFixedArray(7)> Public Data4() As Byte

        Sub Initialize()
            ReDim Data4(7)
        End Sub
    End Structure

    Private Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef Destination As BITMAPINFOHEADER, ByRef Source As Byte, ByVal Length As Integer)
    Private Declare Sub CopyMemory1 Lib "kernel32" Alias "RtlMoveMemory" (ByRef Destination As IntPtr, ByRef Source As Byte, ByVal Length As Integer)
    Private Declare Sub CopyMemoryDWG Lib "kernel32" Alias "RtlMoveMemory" (ByRef Destination As Integer, ByRef Source As Byte, ByVal Length As Integer)
    Private Declare Sub CopyMemoryByte Lib "kernel32" Alias "RtlMoveMemory" (ByRef Destination As Byte, ByRef Source As Byte, ByVal Length As Integer)

    Private Declare Function LoadLibrary Lib "kernel32" Alias "LoadLibraryA" (ByVal lpLibFileName As String) As Integer
    Private Declare Function LoadImage Lib "user32" Alias "LoadImageA" (ByVal hInst As Integer, ByVal lpszFileName As String, ByVal uType As Integer, ByVal cxDesired As Integer, ByVal cyDesired As Integer, ByVal fuLoad As Integer) As Integer
    Private Declare Function FreeLibrary Lib "kernel32" (ByVal hLibModule As Integer) As Integer

    Private Declare Function OleCreatePictureIndirect Lib "olepro32.dll" (ByRef PicDesc As PicBmp, ByRef RefIID As GUID, ByVal fPictureOwnsHandle As Integer, ByRef IPic As System.Drawing.Image) As Integer
    Private Structure PicBmp
        Dim Size As Integer
        Dim Type As Integer
        Dim hBmp As Integer
        Dim hPal As Integer
        Dim Reserved As Integer
    End Structure

    ''' <summary>
    ''' Wraps a bitmap handle in a picture object through OleCreatePictureIndirect: the descriptor
    ''' gets its own size (five Integers, so 20 bytes), the bitmap type and the handle, and the 1
    ''' lets the picture own the handle.
    ''' </summary>
    Private Function BitmapFromHandle(ByRef hBmp As Integer) As System.Drawing.Image

        Dim tGUID As GUID
        Dim tPicConv As PicBmp
        tGUID.Initialize()
        With tGUID

            .Data1 = &H20400
            .Data4(0) = &HC0
            .Data4(7) = &H46
        End With
        With tPicConv
            .Size = Len(tPicConv)
            .Type = vbPicTypeBitmap
            .hBmp = hBmp
        End With

        Dim IPic As System.Drawing.Image

        OleCreatePictureIndirect(tPicConv, tGUID, 1, IPic)
        BitmapFromHandle = IPic
    End Function

    ''' <summary>
    ''' Takes the preview as a hex string, two characters per byte, so "28000000" becomes bytes 40,
    ''' 0, 0, 0, which the header reader then sees as biSize 40; it forces type 2 and builds the
    ''' picture in memory without the temp file.
    ''' </summary>
    Public WriteOnly Property StringBuffer() As String
        Set(ByVal Value As String)
            Dim j As Integer, v As Integer
            v = 0
            ReDim mvarBuffer(Len(Value) / 2 - 1)
            For j = 1 To Len(Value) Step 2
                mvarBuffer(v) = CByte("&H" & Mid(Value, j, 2))
                v = v + 1
            Next
            mvarPictureType = IVW_PREVIEWBITMAP
            mvarPicture = GetBitmapPreview()
        End Set
    End Property

    ''' <summary>
    ''' Copies any indexable array element by element, writes it to the temp file using whatever
    ''' mvarPictureType is current, and loads the picture back from that file.
    ''' </summary>
    Public WriteOnly Property ByteBuffer() As Object
        Set(ByVal Value As Object)
            Dim I As Integer

            ReDim mvarBuffer(UBound(Value))
            For I = 0 To UBound(Value)
                mvarBuffer(I) = Value(I)
            Next
            WriteImage()

            ' A copy is kept, so the file is released before it is removed.
            Using img As System.Drawing.Image = System.Drawing.Image.FromFile(mvarFileName)
                mvarPicture = New System.Drawing.Bitmap(img)
            End Using
            ' Removes the temp file once the image has been read from it.
            Kill(mvarFileName)
        End Set
    End Property

    Public ReadOnly Property Picture() As System.Drawing.Image
        Get
            Picture = mvarPicture
        End Get
    End Property
    Public ReadOnly Property ErrorCode() As Integer
        Get
            ErrorCode = mvarErrorCode
        End Get
    End Property
    Public ReadOnly Property ErrorText() As String
        Get
            ErrorText = mvarErrorText
        End Get
    End Property

    ''' <summary>
    ''' Mirrors the 40-byte bitmap info header; WriteImage and GetBitmapPreview fill it from
    ''' mvarBuffer offsets 0 to 36.
    ''' </summary>
    Private Structure BITMAPINFOHEADER
        Dim biSize As Integer
        Dim biWidth As Integer
        Dim biHeight As Integer
        Dim biPlanes As Short
        Dim biBitCount As Short
        Dim biCompression As Integer
        Dim biSizeImage As Integer
        Dim biXPelsPerMeter As Integer
        Dim biYPelsPerMeter As Integer
        Dim biClrUsed As Integer
        Dim biClrImportant As Integer
    End Structure

    ''' <summary>
    ''' The 14-byte file header that precedes the info header on disk; the 54 used below is these 14
    ''' bytes plus the 40-byte info header.
    ''' </summary>
    Private Structure BITMAPFILEHEADER
        Dim bfType As Short
        Dim bfSize As Integer
        Dim bfReserved1 As Short
        Dim bfReserved2 As Short
        Dim bfOffBits As Integer
    End Structure
    ''' <summary>
    ''' Writes mvarBuffer to the temp file, prefixed by a generated file header only for type 2, so
    ''' a WMF preview of type 3 is written exactly as it came.
    ''' </summary>
    Private Sub WriteImage()
        Dim lenClrTbl As Integer
        Dim bmpFile As BITMAPFILEHEADER
        Dim bmpHdr As BITMAPINFOHEADER
        Dim fileNum As Short

        If mvarPictureType = IVW_PREVIEWBITMAP Then
            bmpHdr.biSize = BitConverter.ToInt32(mvarBuffer, 0)
            bmpHdr.biWidth = BitConverter.ToInt32(mvarBuffer, 4)
            bmpHdr.biHeight = BitConverter.ToInt32(mvarBuffer, 8)
            bmpHdr.biPlanes = BitConverter.ToInt16(mvarBuffer, 12)
            bmpHdr.biBitCount = BitConverter.ToInt16(mvarBuffer, 14)
            bmpHdr.biCompression = BitConverter.ToInt32(mvarBuffer, 16)
            bmpHdr.biSizeImage = BitConverter.ToInt32(mvarBuffer, 20)
            bmpHdr.biXPelsPerMeter = BitConverter.ToInt32(mvarBuffer, 24)
            bmpHdr.biYPelsPerMeter = BitConverter.ToInt32(mvarBuffer, 28)
            bmpHdr.biClrUsed = BitConverter.ToInt32(mvarBuffer, 32)
            bmpHdr.biClrImportant = BitConverter.ToInt32(mvarBuffer, 36)
            ' Palette size is 4 bytes per entry for 8 or fewer bits per pixel, e.g. 8-bit gives 4
            ' * 256 = 1024 and bfOffBits 54 + 1024 = 1078, while 24-bit gives 0 and bfOffBits 54.
            lenClrTbl = IIf(bmpHdr.biBitCount < 9, 4 * 2 ^ bmpHdr.biBitCount, 0) 'byte-wise
            bmpFile.bfType = &H4D42 'BM
            ' File size and pixel-data offset both count from the first byte of the file header.
            bmpFile.bfSize = 54 + lenClrTbl + bmpHdr.biSizeImage
            bmpFile.bfOffBits = 54 + lenClrTbl
        End If

        fileNum = FreeFile()
        FileOpen(fileNum, mvarFileName, OpenMode.Binary)
        If mvarPictureType = IVW_PREVIEWBITMAP Then
            FilePut(fileNum, bmpFile)
        End If
        FilePut(fileNum, mvarBuffer)
        FileClose(fileNum)
    End Sub

    ''' <summary>
    ''' Builds the same header as WriteImage but in memory, writing its fields by hand as 2, 4, 2, 2
    ''' and 4 bytes so the stream holds exactly 14 header bytes before the DIB, whatever the
    ''' structure's layout.
    ''' </summary>
    Private Function GetBitmapPreview() As System.Drawing.Bitmap

        ' Two zero bytes written for each reserved header field.
        Dim emptyByte(1) As Byte
        Dim lenClrTbl As Integer
        Dim bmpFile As BITMAPFILEHEADER
        Dim bmpHdr As BITMAPINFOHEADER
        Dim dib As System.Drawing.Bitmap

        If mvarPictureType = IVW_PREVIEWBITMAP Then
            bmpHdr.biSize = BitConverter.ToInt32(mvarBuffer, 0)
            bmpHdr.biWidth = BitConverter.ToInt32(mvarBuffer, 4)
            bmpHdr.biHeight = BitConverter.ToInt32(mvarBuffer, 8)
            bmpHdr.biPlanes = BitConverter.ToInt16(mvarBuffer, 12)
            bmpHdr.biBitCount = BitConverter.ToInt16(mvarBuffer, 14)
            bmpHdr.biCompression = BitConverter.ToInt32(mvarBuffer, 16)
            bmpHdr.biSizeImage = BitConverter.ToInt32(mvarBuffer, 20)
            bmpHdr.biXPelsPerMeter = BitConverter.ToInt32(mvarBuffer, 24)
            bmpHdr.biYPelsPerMeter = BitConverter.ToInt32(mvarBuffer, 28)
            bmpHdr.biClrUsed = BitConverter.ToInt32(mvarBuffer, 32)
            bmpHdr.biClrImportant = BitConverter.ToInt32(mvarBuffer, 36)
            lenClrTbl = IIf(bmpHdr.biBitCount < 9, 4 * 2 ^ bmpHdr.biBitCount, 0) 'byte-wise
            bmpFile.bfType = &H4D42 'BM
            bmpFile.bfSize = 54 + lenClrTbl + bmpHdr.biSizeImage
            bmpFile.bfOffBits = 54 + lenClrTbl
        End If


        ' The capacity is only a starting size; the stream grows if more is written.
        Using ms As New IO.MemoryStream(System.Runtime.InteropServices.Marshal.SizeOf(bmpFile) + mvarBuffer.Length)
            'write file header
            ms.Write(BitConverter.GetBytes(bmpFile.bfType), 0, 2)
            ms.Write(BitConverter.GetBytes(bmpFile.bfSize), 0, 4)
            ms.Write(emptyByte, 0, 2)
            ms.Write(emptyByte, 0, 2)
            ms.Write(BitConverter.GetBytes(bmpFile.bfOffBits), 0, 4)
            'write DIB (Device-Independent Bitmap)
            ms.Write(mvarBuffer, 0, mvarBuffer.Length)
            'create bitmap object
            ms.Position = 0
            ' The bitmap is copied into a new one because a Bitmap built from a stream needs that
            ' stream kept open, and this stream is disposed when the Using block ends.
            Using raw As New System.Drawing.Bitmap(ms)
                dib = New System.Drawing.Bitmap(raw)
            End Using
        End Using
        GetBitmapPreview = dib

    End Function

    ''' <summary>
    ''' Creates an empty file with a unique name in the temp folder and keeps its name.
    ''' </summary>
    Private Sub GetFileName()
        mvarFileName = IO.Path.GetTempFileName()
    End Sub

    ''' <summary>
    ''' Reads a block's stored preview from the current drawing and sets Picture from it; returns
    ''' False when the Lisp returns no data or any step raises an error, leaving Picture unchanged.
    ''' </summary>
    Public Function GetBlockPreview(ByRef blkName As String) As Boolean
        On Error GoTo NoPreview

        Dim VLAX As New VLAX
        Dim bmpData As String


        ' Defines a Lisp function that looks up the block table entry, follows its group 330
        ' reference, and concatenates the values of every group 310 pair of that entity into one
        ' string.
        VLAX.EvalLispExpression("(defun ax:GetPreview (blk) " &
                                "(apply 'strcat " &
                                "(apply 'append " &
                                "(mapcar '(lambda (x) " &
                                "(if (= (car x) 310) " &
                                "(list (cdr x))" &
                                ")" &
                                ") " &
                                "(entget (cdr (assoc 330 " &
                                "(entget (tblobjname ""block"" blk))" &
                                ")" &
                                ")" &
                                ")" &
                                ")" &
                                ")" &
                                ")" &
                                ")")

        ' Backslashes and quotes in the name are escaped for the Lisp string literal, so a name
        ' a"b is passed as "a\"b".
        bmpData = VLAX.EvalLispExpression("(ax:GetPreview """ & Replace(Replace(blkName, "\", "\\"), """", "\""") & """)")

        If Len(bmpData) = 0 Then
            GetBlockPreview = False
        Else
            StringBuffer = bmpData
            GetBlockPreview = True
        End If

        Exit Function
NoPreview:
        ' Any failure shows a message box and the function returns its default False.
        Call MsgBox("GetBlockPreview: " & Err.Description & "mvarFileName: " & mvarFileName)
    End Function

    ''' <summary>
    ''' Reads the preview embedded in a drawing file straight from disk; on failure it sets
    ''' ErrorCode and ErrorText, closes the file and returns False.
    ''' </summary>
    Public Function GetDrawingPreview(ByRef dwgPath As String) As Boolean
        Dim fileNum As Short
        Dim blockSize As Integer
        Dim tmpBuffer() As Byte
        Dim dwgRelease As Short
        Dim headerOffset As Integer 'Long

        ' Dir returns an empty string when no matching file exists.
        If Dir(dwgPath, FileAttribute.Normal) = "" Then
            mvarErrorCode = &H80040006
            mvarErrorText = "File not found"
            GetDrawingPreview = False
            Exit Function
        End If

        fileNum = FreeFile()
        FileOpen(fileNum, dwgPath, OpenMode.Binary)

        'read the version number
        ReDim tmpBuffer(17)
        ' Reads the first 18 bytes; the next FileGet continues from where this one stopped.
        FileGet(fileNum, tmpBuffer) 'read Signature & Version GUID data
        ' Two characters of the version text give the release number, e.g. bytes "1" and "5" yield
        ' 15; non-numeric characters give 0 and are rejected below.
        dwgRelease = Val(Chr(tmpBuffer(4)) & Chr(tmpBuffer(5)))

        If dwgRelease < 14 Then
            'Thank god this doesn't happen much anymore
            '1 Release 7 (I)
            '2 Release 9
            '3 Release 10
            '4 Release 11
            '5 Release 12     (R2.0)
            '6 Release 13     (R2.5, R2.6)
            '7 Release 13C3-4 (R2.5, R2.6 - Sold to the public)
            FileClose(fileNum)
            mvarErrorCode = &H80040004
            mvarErrorText = "Cannot process pre-14 drawings"
            GetDrawingPreview = False
            Exit Function
        Else
            'Officially Autodesk's documented location
            '
            'Don't BitConverter... it causes loss of precision here
            'when ported to a 64-bit OS at least.
            CopyMemoryDWG(headerOffset, tmpBuffer(13), 4) 'present position
            ' Rejects an offset that is negative or would run the 40-byte read past the end of the
            ' file.
            If headerOffset < 0 OrElse CLng(headerOffset) + 40 > LOF(fileNum) Then
                FileClose(fileNum)
                mvarErrorCode = &H80040007
                mvarErrorText = "Unrecognized format"
                GetDrawingPreview = False
                Exit Function
            End If
            ' Reads headerOffset + 40 bytes from the start of the file, so the preview header fields
            ' sit at the end of this buffer.
            ReDim tmpBuffer(headerOffset + 39)
            FileGet(fileNum, tmpBuffer, 1) 'read header data
        End If

        ' The type byte is at index UBound - 9, followed by a 4-byte data offset and a 4-byte data
        ' length.
        mvarPictureType = tmpBuffer(UBound(tmpBuffer) - 9)
        Select Case mvarPictureType
            Case IVW_NOPREVIEW
                FileClose(fileNum)
                mvarErrorCode = &H80040006
                mvarErrorText = "No preview data found."
                GetDrawingPreview = False
                Exit Function

            Case IVW_PREVIEWBITMAP, IVW_PREVIEWWMF
                Dim dataOffset As Integer, dataLength As Integer

                CopyMemoryDWG(dataOffset, tmpBuffer(UBound(tmpBuffer) - 8), 4)
                CopyMemoryDWG(dataLength, tmpBuffer(UBound(tmpBuffer) - 4), 4)
                ' blockSize turns dataOffset into an index within the next buffer, which continues
                ' from the current file position.
                blockSize = UBound(tmpBuffer) 'remember current size
                ' Rejects empty data, a data offset that would give a negative index into the next
                ' buffer, or data running past the end of the file.
                If dataLength <= 0 OrElse dataOffset - 1 < blockSize OrElse CLng(dataOffset) + dataLength > LOF(fileNum) Then
                    FileClose(fileNum)
                    mvarErrorCode = &H80040007
                    mvarErrorText = "Unrecognized format"
                    GetDrawingPreview = False
                    Exit Function
                End If
                ' Example: headerOffset 100 gives blockSize 139; with dataOffset 500 and
                ' dataLength 2000 this buffer has 2362 bytes and the copy takes 2000 bytes from
                ' index 360, ending at 2359.
                ReDim tmpBuffer(dataOffset + dataLength - blockSize)
                FileGet(fileNum, tmpBuffer)

                FileClose(fileNum)
                ReDim mvarBuffer(dataLength - 1)
                CopyMemoryByte(mvarBuffer(0), tmpBuffer(dataOffset - blockSize - 1), dataLength)

                ' Both bitmap and WMF previews go through the temp file, since Image.FromFile
                ' reads either format.
                WriteImage()

                ' A copy is kept, so the temp file is not held open for the next call.
                Using img As System.Drawing.Image = System.Drawing.Image.FromFile(mvarFileName)
                    mvarPicture = New System.Drawing.Bitmap(img)
                End Using
                GetDrawingPreview = True
                Exit Function

        End Select

        'fallen through?
        FileClose(fileNum)
        mvarErrorCode = &H80040007
        mvarErrorText = "Unrecognized format"
        GetDrawingPreview = False

    End Function

    ''' <summary>
    ''' Loads a named bitmap resource from the button library and wraps it as Picture.
    ''' </summary>
    Public Function GetToolbarBitmap(ByRef imageName As String) As Boolean
        Dim hBmp As Integer

        If mvarhInst = 0 Then
            ' Loaded from the running CAD application's folder; the handle is kept for later
            ' calls.
            mvarhInst = LoadLibrary(cadApp.Path + "\acadbtn.dll")
        End If

        If mvarhInst = 0 Then
            mvarErrorCode = &H80040002
            mvarErrorText = "Could not load ACADBTN.DLL"
            GetToolbarBitmap = False
            Exit Function
        End If

        ' Width and height of 0 load the bitmap at its stored size; LR_SHARED has the system share
        ' the loaded image.
        hBmp = LoadImage(mvarhInst, imageName, IMAGE_BITMAP, 0, 0, LR_SHARED)
        If hBmp = 0 Then
            mvarErrorCode = &H80040003
            mvarErrorText = "Could not load bitmap"
            GetToolbarBitmap = False
            Exit Function
        End If
        mvarPicture = BitmapFromHandle(hBmp)
        GetToolbarBitmap = True

    End Function

    ''' <summary>
    ''' Creating the temp file name here means every instance creates one temp file as it is
    ''' constructed.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        GetFileName()
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        ' A nonzero handle counts as True, so the library is freed only if it was loaded.
        If mvarhInst Then FreeLibrary(mvarhInst)
    End Sub
End Class
