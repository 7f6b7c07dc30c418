' Converts camera frames and images between raw pixel buffers and GDI+ bitmaps, and runs
' inspection image operations: colour conversion, demosaicing, thresholding, edge marking,
' rotation, template search and contour tracing. Frame converters return a new
' Marshal.AllocHGlobal block of width × height packed 3-byte pixels, which the caller must release
' with Marshal.FreeHGlobal. Several bitmap helpers copy pixels out with CopyBitmap24ToByteArray,
' edit the bytes and build a fresh bitmap with CreateBitmapFromBytes. Those block copies ignore
' row padding, so they assume width × 3 is a multiple of 4. Some methods read InspectionEngine
' settings or update FrmMain's progress bar and status label.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' All members are Shared and there are no fields, so nothing here keeps state between calls; any
''' outside state comes from the InspectionEngine and FrmMain members that some methods read.
''' </summary>
Public Class ImageProcessor

    ''' <summary>
    ''' Turns a packed frame of two bytes per pixel into packed 3-byte pixels. Each pixel pair
    ''' shares a group of four bytes: the byte weighted equally in all three channels sits at 2 ×
    ''' pixel for each pixel, and the other two bytes of the group feed both pixels' remaining
    ''' terms. numYUY2Bytes must be at least 2 × width × height, since the last pixel reads byte 2 ×
    ''' width × height − 1. Even and odd pixels run in separate loops because they find the shared
    ''' bytes at different offsets.
    ''' </summary>
    Friend Shared Function ConvertYuyvToRgb(ByVal YUY2 As IntPtr, ByVal numYUY2Bytes As Integer, ByVal width As Integer, ByVal height As Integer) As IntPtr
        ' Result size at 3 bytes per pixel; 640 × 480 gives 921 600.
        Dim numBytes As Integer = width * height * 3
        Dim buffer(numYUY2Bytes - 1) As Byte
        Dim returnBuf(numBytes - 1) As Byte

        ' The frame is copied into a managed array once so the loops index plain bytes; the source
        ' memory is only read here.
        Marshal.Copy(YUY2, buffer, 0, numYUY2Bytes)

        Dim srcPix As Integer
        ' Even pixels: for srcPix = 0 the own byte is 0 and the shared bytes are 1 and 3, one and
        ' three bytes after it.
        For srcPix = 0 To width * height - 1 Step 2
            ' Fixed-point sums scaled by 4096, clamped, then shifted right by 12. Example: own
            ' byte 235 and both shared bytes 128 give dR = 4768 × 219 = 1 044 192, inside the
            ' clamp, which shifts down to 254.
            Dim dR As Integer = 4768 * (buffer(2 * srcPix) - 16) + 8266 * (buffer(2 * srcPix + 1) - 128)
            If dR < 0 Then dR = 0
            ' 1 044 480 is 255 × 4096, so after the shift the value is at most 255; without both
            ' clamps CByte would throw an OverflowException on negative or large sums.
            If dR > 1044480 Then dR = 1044480
            dR = dR >> 12
            ' Per output pixel the bytes are written in the order dR at offset 0, dG at 1, dB at
            ' 2.
            returnBuf(3 * srcPix + 0) = CByte(dR)
            Dim dG As Integer = 4768 * (buffer(2 * srcPix) - 16) - 3330 * (buffer(2 * srcPix + 3) - 128) - 1602 * (buffer(2 * srcPix + 1) - 128)
            If dG < 0 Then dG = 0
            If dG > 1044480 Then dG = 1044480
            dG = dG >> 12
            returnBuf(3 * srcPix + 1) = CByte(dG)
            Dim dB As Integer = 4768 * (buffer(2 * srcPix) - 16) + 6537 * (buffer(2 * srcPix + 3) - 128)
            If dB < 0 Then dB = 0
            If dB > 1044480 Then dB = 1044480
            dB = dB >> 12
            returnBuf(3 * srcPix + 2) = CByte(dB)
        Next srcPix

        ' Odd pixels: for srcPix = 1 the own byte is 2 and the shared bytes are 1 and 3, the same
        ' two its even partner used, now one before and one after.
        For srcPix = 1 To width * height - 1 Step 2
            Dim dR As Integer = 4768 * (buffer(2 * srcPix) - 16) + 8266 * (buffer(2 * srcPix - 1) - 128)
            If dR < 0 Then dR = 0
            If dR > 1044480 Then dR = 1044480
            dR = dR >> 12
            returnBuf(3 * srcPix + 0) = CByte(dR)
            Dim dG As Integer = 4768 * (buffer(2 * srcPix) - 16) - 3330 * (buffer(2 * srcPix + 1) - 128) - 1602 * (buffer(2 * srcPix - 1) - 128)
            If dG < 0 Then dG = 0
            If dG > 1044480 Then dG = 1044480
            dG = dG >> 12
            returnBuf(3 * srcPix + 1) = CByte(dG)
            Dim dB As Integer = 4768 * (buffer(2 * srcPix) - 16) + 6537 * (buffer(2 * srcPix + 1) - 128)
            If dB < 0 Then dB = 0
            If dB > 1044480 Then dB = 1044480
            dB = dB >> 12
            returnBuf(3 * srcPix + 2) = CByte(dB)
        Next srcPix

        ' The result lives in unmanaged memory; the caller owns it and must release it with
        ' Marshal.FreeHGlobal.
        Dim retPtr As IntPtr = Marshal.AllocHGlobal(numBytes)
        Marshal.Copy(returnBuf, 0, retPtr, numBytes)

        Return retPtr
    End Function

    ''' <summary>
    ''' Same conversion for the byte order where the shared bytes lead each group: for the pair at
    ''' pixels 0 and 1 the equally weighted bytes are 1 and 3 and the shared bytes 0 and 2.
    ''' Coefficients, clamps, the 2 × width × height input size and the returned unmanaged block
    ''' match ConvertYuyvToRgb.
    ''' </summary>
    Friend Shared Function ConvertUyvyToRgb(ByVal UYVY As IntPtr, ByVal numUYVYBytes As Integer, ByVal width As Integer, ByVal height As Integer) As IntPtr
        Dim numBytes As Integer = width * height * 3
        Dim buffer(numUYVYBytes - 1) As Byte
        Dim returnBuf(numBytes - 1) As Byte

        Marshal.Copy(UYVY, buffer, 0, numUYVYBytes)

        Dim srcPix As Integer
        ' Even pixel srcPix: own byte 2 × srcPix + 1, shared bytes 2 × srcPix and 2 × srcPix + 2.
        For srcPix = 0 To width * height - 1 Step 2
            Dim dR As Integer = 4768 * (buffer(2 * srcPix + 1) - 16) + 8266 * (buffer(2 * srcPix) - 128)
            If dR < 0 Then dR = 0
            If dR > 1044480 Then dR = 1044480
            dR = dR >> 12
            returnBuf(3 * srcPix + 0) = CByte(dR)
            Dim dG As Integer = 4768 * (buffer(2 * srcPix + 1) - 16) - 3330 * (buffer(2 * srcPix + 2) - 128) - 1602 * (buffer(2 * srcPix) - 128)
            If dG < 0 Then dG = 0
            If dG > 1044480 Then dG = 1044480
            dG = dG >> 12
            returnBuf(3 * srcPix + 1) = CByte(dG)
            Dim dB As Integer = 4768 * (buffer(2 * srcPix + 1) - 16) + 6537 * (buffer(2 * srcPix + 2) - 128)
            If dB < 0 Then dB = 0
            If dB > 1044480 Then dB = 1044480
            dB = dB >> 12
            returnBuf(3 * srcPix + 2) = CByte(dB)
        Next srcPix

        ' Odd pixel srcPix: own byte 2 × srcPix + 1, shared bytes 2 × srcPix − 2 and 2 × srcPix;
        ' for srcPix = 1 that is bytes 3, 0 and 2.
        For srcPix = 1 To width * height - 1 Step 2
            Dim dR As Integer = 4768 * (buffer(2 * srcPix + 1) - 16) + 8266 * (buffer(2 * srcPix - 2) - 128)
            If dR < 0 Then dR = 0
            If dR > 1044480 Then dR = 1044480
            dR = dR >> 12
            returnBuf(3 * srcPix + 0) = CByte(dR)
            Dim dG As Integer = 4768 * (buffer(2 * srcPix + 1) - 16) - 3330 * (buffer(2 * srcPix) - 128) - 1602 * (buffer(2 * srcPix - 2) - 128)
            If dG < 0 Then dG = 0
            If dG > 1044480 Then dG = 1044480
            dG = dG >> 12
            returnBuf(3 * srcPix + 1) = CByte(dG)
            Dim dB As Integer = 4768 * (buffer(2 * srcPix + 1) - 16) + 6537 * (buffer(2 * srcPix) - 128)
            If dB < 0 Then dB = 0
            If dB > 1044480 Then dB = 1044480
            dB = dB >> 12
            returnBuf(3 * srcPix + 2) = CByte(dB)
        Next srcPix

        Dim retPtr As IntPtr = Marshal.AllocHGlobal(numBytes)
        Marshal.Copy(returnBuf, 0, retPtr, numBytes)

        Return retPtr
    End Function

    ''' <summary>
    ''' Keeps the first three bytes of every 4-byte pixel and packs them, so for a 2 × 1 image
    ''' source bytes 0–2 and 4–6 become output bytes 0–5. numRGB32Bytes must cover 4 × width ×
    ''' height bytes; the result is a new AllocHGlobal block the caller frees.
    ''' </summary>
    Friend Shared Function RepackFourToThreeBytes(ByVal RGB32 As IntPtr, ByVal numRGB32Bytes As Integer, ByVal width As Integer, ByVal height As Integer) As IntPtr
        Dim numBytes As Integer = width * height * 3
        Dim buffer(numRGB32Bytes - 1) As Byte
        Dim returnBuf(numBytes - 1) As Byte
        Dim srcIdx As Integer = 0
        Dim dstIdx As Integer = 0

        Marshal.Copy(RGB32, buffer, 0, numRGB32Bytes)

        ' Do … Loop While runs the body before testing, so width × height must be at least 1; the
        ' loop ends once dstIdx passes the last output byte.
        Do
            returnBuf(dstIdx) = buffer(srcIdx)
            returnBuf(dstIdx + 1) = buffer(srcIdx + 1)
            returnBuf(dstIdx + 2) = buffer(srcIdx + 2)
            dstIdx += 3
            srcIdx += 4
        Loop While dstIdx <= numBytes - 1
        Dim retPtr As IntPtr = Marshal.AllocHGlobal(numBytes)
        Marshal.Copy(returnBuf, 0, retPtr, numBytes)

        'note: this routine ignores the alpha channel
        Return retPtr
    End Function

    ''' <summary>
    ''' Demosaics an 8-bit mosaic, one byte per pixel, into packed 3-byte pixels in four passes, one
    ''' per row/column parity class. In this layout the middle byte is read directly where row and
    ''' column parity match, the first byte at even-row odd-column sites and the third byte at
    ''' odd-row even-column sites. Other values are means of the two horizontal, two vertical, four
    ''' cross or four diagonal neighbours. Rows and columns start at 1 or 2 and stop at size − 2, so
    ''' every neighbour index stays inside and row 0, column 0 and the last row and column remain 0.
    ''' </summary>
    Friend Shared Function DemosaicPatternA(ByRef bayer As Byte(), ByVal numBayerBytes As Integer, ByVal width As Integer, ByVal height As Integer) As IntPtr
        Dim numBytes As Integer = width * height * 3
        Dim returnBuf(numBytes - 1) As Byte
        Dim x, y, dstIdx, interpVal As Integer

        ' Odd rows, odd columns: own value to the middle byte; first byte from the pixels above
        ' and below, third byte from left and right.
        For y = 1 To height - 2 Step 2
            For x = 1 To width - 2 Step 2
                dstIdx = (y * width + x) * 3
                interpVal = bayer((y - 1) * width + x)
                interpVal += bayer((y + 1) * width + x)
                ' `/` divides as Double and CByte rounds half to even: a sum of 3 gives 2 and a
                ' sum of 5 also gives 2. Two bytes sum to at most 510, so the result never passes
                ' 255.
                returnBuf(dstIdx) = CByte(interpVal / 2)
                returnBuf(dstIdx + 1) = bayer(y * width + x)
                interpVal = bayer(y * width + x - 1)
                interpVal += bayer(y * width + x + 1)
                returnBuf(dstIdx + 2) = CByte(interpVal / 2)
            Next
        Next

        ' Even rows from 2, odd columns: own value to the first byte, the mean of the four cross
        ' neighbours to the middle byte, the mean of the four diagonal ones to the third.
        For y = 2 To height - 2 Step 2
            For x = 1 To width - 2 Step 2
                dstIdx = (y * width + x) * 3
                returnBuf(dstIdx) = bayer(y * width + x)
                interpVal = bayer(y * width + x - 1)
                interpVal += bayer(y * width + x + 1)
                interpVal += bayer((y - 1) * width + x)
                interpVal += bayer((y + 1) * width + x)
                ' Four bytes sum to at most 1020 and 1020 / 4 is 255, so CByte cannot overflow.
                returnBuf(dstIdx + 1) = CByte(interpVal / 4)
                interpVal = bayer((y - 1) * width + x - 1)
                interpVal += bayer((y + 1) * width + x + 1)
                interpVal += bayer((y - 1) * width + x + 1)
                interpVal += bayer((y + 1) * width + x - 1)
                returnBuf(dstIdx + 2) = CByte(interpVal / 4)
            Next
        Next

        ' Odd rows, even columns from 2: diagonal mean to the first byte, cross mean to the
        ' middle, own value to the third.
        For y = 1 To height - 2 Step 2
            For x = 2 To width - 2 Step 2
                dstIdx = (y * width + x) * 3
                interpVal = bayer((y - 1) * width + x - 1)
                interpVal += bayer((y + 1) * width + x + 1)
                interpVal += bayer((y - 1) * width + x + 1)
                interpVal += bayer((y + 1) * width + x - 1)
                returnBuf(dstIdx) = CByte(interpVal / 4)
                interpVal = bayer(y * width + x - 1)
                interpVal += bayer(y * width + x + 1)
                interpVal += bayer((y - 1) * width + x)
                interpVal += bayer((y + 1) * width + x)
                returnBuf(dstIdx + 1) = CByte(interpVal / 4)
                returnBuf(dstIdx + 2) = bayer(y * width + x)
            Next
        Next

        ' Even rows and columns from 2: own value to the middle byte; first byte from left and
        ' right, third from above and below.
        For y = 2 To height - 2 Step 2
            For x = 2 To width - 2 Step 2
                dstIdx = (y * width + x) * 3
                interpVal = bayer(y * width + x - 1)
                interpVal += bayer(y * width + x + 1)
                returnBuf(dstIdx) = CByte(interpVal / 2)
                returnBuf(dstIdx + 1) = bayer(y * width + x)
                interpVal = bayer((y - 1) * width + x)
                interpVal += bayer((y + 1) * width + x)
                returnBuf(dstIdx + 2) = CByte(interpVal / 2)
            Next
        Next

        ' As with the frame converters, the caller frees this AllocHGlobal block.
        Dim retPtr As IntPtr = Marshal.AllocHGlobal(numBytes)
        Marshal.Copy(returnBuf, 0, retPtr, numBytes)

        Return retPtr
    End Function

    ''' <summary>
    ''' Copies numBayerBytes from unmanaged memory into a managed array and demosaics that copy with
    ''' DemosaicPatternA; the returned block is a new allocation, separate from bayerPtr.
    ''' </summary>
    Friend Shared Function DemosaicPatternAFromPointer(ByVal bayerPtr As IntPtr, ByVal numBayerBytes As Integer, ByVal width As Integer, ByVal height As Integer) As IntPtr
        Dim buffer(numBayerBytes - 1) As Byte
        Marshal.Copy(bayerPtr, buffer, 0, numBayerBytes)
        Return DemosaicPatternA(buffer, numBayerBytes, width, height)
    End Function

    ''' <summary>
    ''' Second layout: the first byte is read directly at even-row even-column sites, the third byte
    ''' at odd-row odd-column sites and the middle byte at both mixed-parity classes. Interpolation,
    ''' rounding, the untouched one-pixel frame and the returned block follow DemosaicPatternA.
    ''' </summary>
    Friend Shared Function DemosaicPatternB(ByRef bayer As Byte(), ByVal numBayerBytes As Integer, ByVal width As Integer, ByVal height As Integer) As IntPtr
        Dim numBytes As Integer = width * height * 3
        Dim returnBuf(numBytes - 1) As Byte
        Dim x, y, dstIdx, interpVal As Integer

        ' Odd/odd sites: diagonal mean to the first byte, cross mean to the middle, own value to
        ' the third.
        For y = 1 To height - 2 Step 2
            For x = 1 To width - 2 Step 2
                dstIdx = (y * width + x) * 3
                interpVal = bayer((y - 1) * width + x - 1)
                interpVal += bayer((y + 1) * width + x + 1)
                interpVal += bayer((y - 1) * width + x + 1)
                interpVal += bayer((y + 1) * width + x - 1)
                returnBuf(dstIdx) = CByte(interpVal / 4)
                interpVal = bayer(y * width + x - 1)
                interpVal += bayer(y * width + x + 1)
                interpVal += bayer((y - 1) * width + x)
                interpVal += bayer((y + 1) * width + x)
                returnBuf(dstIdx + 1) = CByte(interpVal / 4)
                returnBuf(dstIdx + 2) = bayer(y * width + x)
            Next
        Next

        ' Even rows, odd columns: horizontal mean to the first byte, own value to the middle,
        ' vertical mean to the third.
        For y = 2 To height - 2 Step 2
            For x = 1 To width - 2 Step 2
                dstIdx = (y * width + x) * 3
                interpVal = bayer(y * width + x - 1)
                interpVal += bayer(y * width + x + 1)
                returnBuf(dstIdx) = CByte(interpVal / 2)
                returnBuf(dstIdx + 1) = bayer(y * width + x)
                interpVal = bayer((y - 1) * width + x)
                interpVal += bayer((y + 1) * width + x)
                returnBuf(dstIdx + 2) = CByte(interpVal / 2)
            Next
        Next

        ' Odd rows, even columns: vertical mean to the first byte, own value to the middle,
        ' horizontal mean to the third.
        For y = 1 To height - 2 Step 2
            For x = 2 To width - 2 Step 2
                dstIdx = (y * width + x) * 3
                interpVal = bayer((y - 1) * width + x)
                interpVal += bayer((y + 1) * width + x)
                returnBuf(dstIdx) = CByte(interpVal / 2)
                returnBuf(dstIdx + 1) = bayer(y * width + x)
                interpVal = bayer(y * width + x - 1)
                interpVal += bayer(y * width + x + 1)
                returnBuf(dstIdx + 2) = CByte(interpVal / 2)
            Next
        Next

        ' Even/even sites: own value to the first byte, cross mean to the middle, diagonal mean to
        ' the third.
        For y = 2 To height - 2 Step 2
            For x = 2 To width - 2 Step 2
                dstIdx = (y * width + x) * 3
                returnBuf(dstIdx) = bayer(y * width + x)
                interpVal = bayer(y * width + x - 1)
                interpVal += bayer(y * width + x + 1)
                interpVal += bayer((y - 1) * width + x)
                interpVal += bayer((y + 1) * width + x)
                returnBuf(dstIdx + 1) = CByte(interpVal / 4)
                interpVal = bayer((y - 1) * width + x - 1)
                interpVal += bayer((y + 1) * width + x + 1)
                interpVal += bayer((y - 1) * width + x + 1)
                interpVal += bayer((y + 1) * width + x - 1)
                returnBuf(dstIdx + 2) = CByte(interpVal / 4)
            Next
        Next

        Dim retPtr As IntPtr = Marshal.AllocHGlobal(numBytes)
        Marshal.Copy(returnBuf, 0, retPtr, numBytes)

        Return retPtr
    End Function

    ''' <summary>
    ''' Copies the unmanaged mosaic into a managed array and runs DemosaicPatternB on the copy; the
    ''' result is a new block for the caller to free.
    ''' </summary>
    Friend Shared Function DemosaicPatternBFromPointer(ByVal bayerPtr As IntPtr, ByVal numBayerBytes As Integer, ByVal width As Integer, ByVal height As Integer) As IntPtr
        Dim buffer(numBayerBytes - 1) As Byte
        Marshal.Copy(bayerPtr, buffer, 0, numBayerBytes)
        Return DemosaicPatternB(buffer, numBayerBytes, width, height)
    End Function

    ''' <summary>
    ''' Third layout: the first byte is read directly at odd-row odd-column sites, the third byte at
    ''' even-row even-column sites, the middle byte at mixed-parity sites. The rest follows
    ''' DemosaicPatternA.
    ''' </summary>
    Friend Shared Function DemosaicPatternC(ByRef bayer As Byte(), ByVal numBayerBytes As Integer, ByVal width As Integer, ByVal height As Integer) As IntPtr
        Dim numBytes As Integer = width * height * 3
        Dim returnBuf(numBytes - 1) As Byte
        Dim x, y, dstIdx, interpVal As Integer

        For y = 1 To height - 2 Step 2
            For x = 1 To width - 2 Step 2
                dstIdx = (y * width + x) * 3
                returnBuf(dstIdx) = bayer(y * width + x)
                interpVal = bayer(y * width + x - 1)
                interpVal += bayer(y * width + x + 1)
                interpVal += bayer((y - 1) * width + x)
                interpVal += bayer((y + 1) * width + x)
                returnBuf(dstIdx + 1) = CByte(interpVal / 4)
                interpVal = bayer((y - 1) * width + x - 1)
                interpVal += bayer((y + 1) * width + x + 1)
                interpVal += bayer((y - 1) * width + x + 1)
                interpVal += bayer((y + 1) * width + x - 1)
                returnBuf(dstIdx + 2) = CByte(interpVal / 4)
            Next
        Next

        ' Even rows, odd columns: vertical mean to the first byte, own value to the middle,
        ' horizontal mean to the third.
        For y = 2 To height - 2 Step 2
            For x = 1 To width - 2 Step 2
                dstIdx = (y * width + x) * 3
                interpVal = bayer((y - 1) * width + x)
                interpVal += bayer((y + 1) * width + x)
                returnBuf(dstIdx) = CByte(interpVal / 2)
                returnBuf(dstIdx + 1) = bayer(y * width + x)
                interpVal = bayer(y * width + x - 1)
                interpVal += bayer(y * width + x + 1)
                returnBuf(dstIdx + 2) = CByte(interpVal / 2)
            Next
        Next

        ' Odd rows, even columns: horizontal mean to the first byte, own value to the middle,
        ' vertical mean to the third.
        For y = 1 To height - 2 Step 2
            For x = 2 To width - 2 Step 2
                dstIdx = (y * width + x) * 3
                interpVal = bayer(y * width + x - 1)
                interpVal += bayer(y * width + x + 1)
                returnBuf(dstIdx) = CByte(interpVal / 2)
                returnBuf(dstIdx + 1) = bayer(y * width + x)
                interpVal = bayer((y - 1) * width + x)
                interpVal += bayer((y + 1) * width + x)
                returnBuf(dstIdx + 2) = CByte(interpVal / 2)
            Next
        Next

        For y = 2 To height - 2 Step 2
            For x = 2 To width - 2 Step 2
                dstIdx = (y * width + x) * 3
                interpVal = bayer((y - 1) * width + x - 1)
                interpVal += bayer((y + 1) * width + x + 1)
                interpVal += bayer((y - 1) * width + x + 1)
                interpVal += bayer((y + 1) * width + x - 1)
                returnBuf(dstIdx) = CByte(interpVal / 4)
                interpVal = bayer(y * width + x - 1)
                interpVal += bayer(y * width + x + 1)
                interpVal += bayer((y - 1) * width + x)
                interpVal += bayer((y + 1) * width + x)
                returnBuf(dstIdx + 1) = CByte(interpVal / 4)
                returnBuf(dstIdx + 2) = bayer(y * width + x)
            Next
        Next

        Dim retPtr As IntPtr = Marshal.AllocHGlobal(numBytes)
        Marshal.Copy(returnBuf, 0, retPtr, numBytes)

        Return retPtr
    End Function

    ''' <summary>
    ''' Same steps as DemosaicPatternBFromPointer: copy the mosaic, then DemosaicPatternB.
    ''' </summary>
    Friend Shared Function DemosaicPatternBFromPointerCopy(ByVal bayerPtr As IntPtr, ByVal numBayerBytes As Integer, ByVal width As Integer, ByVal height As Integer) As IntPtr
        Dim buffer(numBayerBytes - 1) As Byte
        Marshal.Copy(bayerPtr, buffer, 0, numBayerBytes)
        Return DemosaicPatternB(buffer, numBayerBytes, width, height)
    End Function

    ''' <summary>
    ''' Fourth layout: the first byte is read directly at odd-row even-column sites, the third byte
    ''' at even-row odd-column sites, the middle byte where row and column parity match. The rest
    ''' follows DemosaicPatternA.
    ''' </summary>
    Friend Shared Function DemosaicPatternD(ByRef bayer As Byte(), ByVal numBayerBytes As Integer, ByVal width As Integer, ByVal height As Integer) As IntPtr
        Dim numBytes As Integer = width * height * 3
        Dim returnBuf(numBytes - 1) As Byte
        Dim x, y, dstIdx, interpVal As Integer

        ' Odd/odd sites: horizontal mean to the first byte, own value to the middle, vertical mean
        ' to the third.
        For y = 1 To height - 2 Step 2
            For x = 1 To width - 2 Step 2
                dstIdx = (y * width + x) * 3
                interpVal = bayer(y * width + x - 1)
                interpVal += bayer(y * width + x + 1)
                returnBuf(dstIdx) = CByte(interpVal / 2)
                returnBuf(dstIdx + 1) = bayer(y * width + x)
                interpVal = bayer((y - 1) * width + x)
                interpVal += bayer((y + 1) * width + x)
                returnBuf(dstIdx + 2) = CByte(interpVal / 2)
            Next
        Next

        For y = 2 To height - 2 Step 2
            For x = 1 To width - 2 Step 2
                dstIdx = (y * width + x) * 3
                interpVal = bayer((y - 1) * width + x - 1)
                interpVal += bayer((y + 1) * width + x + 1)
                interpVal += bayer((y - 1) * width + x + 1)
                interpVal += bayer((y + 1) * width + x - 1)
                returnBuf(dstIdx) = CByte(interpVal / 4)
                interpVal = bayer(y * width + x - 1)
                interpVal += bayer(y * width + x + 1)
                interpVal += bayer((y - 1) * width + x)
                interpVal += bayer((y + 1) * width + x)
                returnBuf(dstIdx + 1) = CByte(interpVal / 4)
                returnBuf(dstIdx + 2) = bayer(y * width + x)
            Next
        Next

        For y = 1 To height - 2 Step 2
            For x = 2 To width - 2 Step 2
                dstIdx = (y * width + x) * 3
                returnBuf(dstIdx) = bayer(y * width + x)
                interpVal = bayer(y * width + x - 1)
                interpVal += bayer(y * width + x + 1)
                interpVal += bayer((y - 1) * width + x)
                interpVal += bayer((y + 1) * width + x)
                returnBuf(dstIdx + 1) = CByte(interpVal / 4)
                interpVal = bayer((y - 1) * width + x - 1)
                interpVal += bayer((y + 1) * width + x + 1)
                interpVal += bayer((y - 1) * width + x + 1)
                interpVal += bayer((y + 1) * width + x - 1)
                returnBuf(dstIdx + 2) = CByte(interpVal / 4)
            Next
        Next

        ' Even/even sites: vertical mean to the first byte, own value to the middle, horizontal
        ' mean to the third.
        For y = 2 To height - 2 Step 2
            For x = 2 To width - 2 Step 2
                dstIdx = (y * width + x) * 3
                interpVal = bayer((y - 1) * width + x)
                interpVal += bayer((y + 1) * width + x)
                returnBuf(dstIdx) = CByte(interpVal / 2)
                returnBuf(dstIdx + 1) = bayer(y * width + x)
                interpVal = bayer(y * width + x - 1)
                interpVal += bayer(y * width + x + 1)
                returnBuf(dstIdx + 2) = CByte(interpVal / 2)
            Next
        Next

        Dim retPtr As IntPtr = Marshal.AllocHGlobal(numBytes)
        Marshal.Copy(returnBuf, 0, retPtr, numBytes)

        Return retPtr
    End Function

    ''' <summary>
    ''' Same steps as DemosaicPatternBFromPointer: copy the mosaic, then DemosaicPatternB.
    ''' </summary>
    Friend Shared Function DemosaicPatternBFromPointerBuffered(ByVal bayerPtr As IntPtr, ByVal numBayerBytes As Integer, ByVal width As Integer, ByVal height As Integer) As IntPtr
        Dim buffer(numBayerBytes - 1) As Byte
        Marshal.Copy(bayerPtr, buffer, 0, numBayerBytes)
        Return DemosaicPatternB(buffer, numBayerBytes, width, height)
    End Function

    ''' <summary>
    ''' Copies a 24bpp bitmap's pixels into rgbarr as width × height × 3 bytes in GDI+ memory order,
    ''' blue, green, red per pixel. The copy ignores the bitmap's stride, so it matches the image
    ''' only when width × 3 is a multiple of 4. rgbarr must already hold that many bytes. Any other
    ''' pixel format shows a message box and leaves rgbarr unchanged.
    ''' </summary>
    Friend Shared Sub CopyBitmap24ToByteArray(ByRef bmp As Bitmap, ByRef rgbarr As Byte())
        Dim BmData As BitmapData
        Dim iptr As IntPtr
        Dim bounds As New Rectangle(0, 0, bmp.Width, bmp.Height)
        BmData = bmp.LockBits(bounds, ImageLockMode.ReadOnly, bmp.PixelFormat)
        iptr = BmData.Scan0

        If bmp.PixelFormat = PixelFormat.Format24bppRgb Then
            Marshal.Copy(iptr, rgbarr, 0, bmp.Width * bmp.Height * 3)
            bmp.UnlockBits(BmData)
        Else
            MsgBox("CopyBMP24ToByteArray: This format is not 24bit RGB.")
        End If
    End Sub

    ''' <summary>
    ''' Extracts one channel of a 24bpp bitmap into grayarr, one byte per pixel; ch is the byte
    ''' offset inside a pixel, 0 for blue, 1 green, 2 red in GDI+ order. grayarr must hold width ×
    ''' height bytes, and the no-padding rule of CopyBitmap24ToByteArray applies.
    ''' </summary>
    Friend Shared Sub CopyBitmap24ToGrayByteArray(ByRef bmp As Bitmap, ByRef grayarr As Byte(), ByVal ch As Integer)
        Dim ix, iy As Integer
        Dim BmData As BitmapData
        Dim iptr As IntPtr
        Dim bounds As New Rectangle(0, 0, bmp.Width, bmp.Height)
        BmData = bmp.LockBits(bounds, ImageLockMode.ReadOnly, bmp.PixelFormat)
        iptr = BmData.Scan0

        If bmp.PixelFormat = PixelFormat.Format24bppRgb Then
            Dim rgbarr As Byte() = New Byte(bmp.Width * bmp.Height * 3) {}
            Dim Stride As Integer
            Marshal.Copy(iptr, rgbarr, 0, bmp.Width * bmp.Height * 3)
            ' Stride counts pixels here: ix runs over rows and iy over columns, so row 2, column 5
            ' of a 100-wide image is gray index 205 and RGB index 615 + ch.
            Stride = bmp.Width
            For ix = 0 To bmp.Height - 1
                For iy = 0 To bmp.Width - 1
                    grayarr(ix * Stride + iy) = rgbarr((ix * Stride + iy) * 3 + ch)
                Next
            Next
            bmp.UnlockBits(BmData)
        Else
            MsgBox("CopyBMP24ToGrayByteArray: This format is not 24bit RGB.")
        End If
    End Sub

    ''' <summary>
    ''' Builds a 24bpp bitmap showing the gray bytes by writing each value to all three bytes of its
    ''' pixel. grayarr.Length should be width × height, and the block copy again assumes width × 3
    ''' is a multiple of 4.
    ''' </summary>
    Friend Shared Function GrayBytesToBitmap24(ByVal grayarr As Byte(), ByVal width As Integer, ByVal height As Integer) As Bitmap
        Dim rgbarr As Byte() = New Byte(grayarr.Length * 3 - 1) {}
        Dim BmData As BitmapData = Nothing
        Dim iptr As IntPtr
        For ij As Integer = 0 To grayarr.Length - 1
            rgbarr(ij * 3) = grayarr(ij)
            rgbarr(ij * 3 + 1) = grayarr(ij)
            rgbarr(ij * 3 + 2) = grayarr(ij)
        Next
        Dim bmp As New Bitmap(width, height, PixelFormat.Format24bppRgb)
        BmData = bmp.LockBits(New Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, bmp.PixelFormat)
        iptr = BmData.Scan0
        Marshal.Copy(rgbarr, 0, iptr, rgbarr.Length)
        bmp.UnlockBits(BmData)
        Return bmp
    End Function

    ''' <summary>
    ''' Copies rect out of a packed 3-byte buffer with rows of width pixels into a new 24bpp bitmap
    ''' of rect's size; ix walks rows from rect.Top, iy columns from rect.Left, and idx counts
    ''' output pixels row by row. With width 640, rect's corner (10, 20) reads source index (20 ×
    ''' 640 + 10) × 3 = 38 430. rect must lie inside the source and rect.Width × 3 must be a
    ''' multiple of 4 for the final copy to line up.
    ''' </summary>
    Friend Shared Function CropRgbBytesToBitmap(ByVal rgbarr As Byte(), ByVal width As Integer, ByVal rect As Rectangle) As Bitmap
        Dim crgbarr As Byte() = New Byte(rect.Width * rect.Height * 3 - 1) {}
        Dim BmData As BitmapData = Nothing
        Dim iptr As IntPtr
        Dim ix, iy As Integer
        Dim idx As Integer = 0

        For ix = rect.Top To rect.Bottom - 1
            For iy = rect.Left To rect.Right - 1
                crgbarr(idx * 3) = rgbarr((ix * width + iy) * 3)
                crgbarr(idx * 3 + 1) = rgbarr((ix * width + iy) * 3 + 1)
                crgbarr(idx * 3 + 2) = rgbarr((ix * width + iy) * 3 + 2)
                idx += 1
            Next
        Next
        Dim bmp As New Bitmap(rect.Width, rect.Height, PixelFormat.Format24bppRgb)
        BmData = bmp.LockBits(New Rectangle(0, 0, rect.Width, rect.Height), ImageLockMode.WriteOnly, bmp.PixelFormat)
        iptr = BmData.Scan0
        Marshal.Copy(crgbarr, 0, iptr, crgbarr.Length)
        bmp.UnlockBits(BmData)
        Return bmp
    End Function

    ''' <summary>
    ''' Draws rect's outline on bmp itself and writes labelstr in the same colour with its top one
    ''' font height above rect, so the text sits just over the box. The same bitmap object is
    ''' returned.
    ''' </summary>
    Friend Shared Function DrawRectangleWithLabel(ByVal bmp As Bitmap, ByVal rect As Rectangle, ByVal borderclr As Color, ByVal borderpensz As Integer, ByVal labelstr As String, ByVal fontsize As Integer) As Bitmap
        Dim g1 As Graphics = Graphics.FromImage(bmp)
        Dim pen As New Pen(borderclr, borderpensz)
        Dim font1 As New Font("MS UI Gothic", fontsize)
        Dim sb As New SolidBrush(borderclr)

        g1.DrawRectangle(pen, rect)
        g1.DrawString(labelstr, font1, sb, rect.X, rect.Y - font1.Height)
        sb.Dispose()
        font1.Dispose()
        g1.Dispose()
        Return bmp
    End Function

    ''' <summary>
    ''' Like DrawRectangleWithLabel, plus nostr near rect's middle: x is the centre minus 5 pixels
    ''' and y centres one text line vertically. For rect (100, 50, 40, 30) and a font height of 12,
    ''' nostr starts at (115, 59).
    ''' </summary>
    Friend Shared Function DrawRectangleWithTwoLabels(ByVal bmp As Bitmap, ByVal rect As Rectangle, ByVal borderclr As Color, ByVal borderpensz As Integer, ByVal labelstr As String, ByVal nostr As String, ByVal fontsize As Integer) As Bitmap
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim p As New Pen(borderclr, borderpensz)
        Dim f As Font = New Font("MS UI Gothic", fontsize)
        Dim b As SolidBrush = New SolidBrush(borderclr)

        g.DrawRectangle(p, rect)
        g.DrawString(labelstr, f, b, rect.X, rect.Y - f.Height)
        g.DrawString(nostr, f, b, rect.X + CInt(rect.Width / 2) - 5, rect.Y + CInt((rect.Height - f.Height) / 2))

        b.Dispose()
        f.Dispose()
        g.Dispose()
        Return bmp
    End Function

    ''' <summary>
    ''' Draws onto bmp1 a template-sized patch of bmp2 turned by rotationangle degrees.
    ''' rectsearchbase is widened to three times its size around itself, that area of bmp2 is copied
    ''' to a temporary bitmap and rotated about its centre with RotateBitmapExpanded, and a
    ''' recttmpl-sized patch is cut from the rotated image's centre. The patch lands in bmp1 where
    ''' the template would sit if the anchor point of InspectionEngine.InspectionParamsList(0) were
    ''' at locationptn. The result is always False.
    ''' </summary>
    Friend Shared Function DrawRotatedRegionAt(ByRef bmp1 As Bitmap, ByVal bmp2 As Bitmap, ByVal recttmpl As Rectangle, ByVal rectsearchbase As Rectangle, ByVal locationptn As Point, ByVal rotationangle As Single) As Boolean
        Dim bmptmp As Bitmap
        Dim grptmp As Graphics
        Dim matsource As Rectangle

        ' Example: (100, 80, 20, 10) becomes (80, 70, 60, 30), the original area in the middle
        ' with one width and height of margin on every side, so the rotated centre patch is filled
        ' from bmp2.
        rectsearchbase.X -= rectsearchbase.Width
        rectsearchbase.Y -= rectsearchbase.Height
        rectsearchbase.Width *= 3
        rectsearchbase.Height *= 3
        bmptmp = New Bitmap(rectsearchbase.Width, rectsearchbase.Height, PixelFormat.Format24bppRgb)
        grptmp = Graphics.FromImage(bmptmp)

        matsource = New Rectangle(0, 0, rectsearchbase.Width, rectsearchbase.Height)
        grptmp.DrawImage(bmp2, matsource, rectsearchbase, GraphicsUnit.Pixel)

        Dim bmp4 As Bitmap = RotateBitmapExpanded(bmptmp, rotationangle, CInt(rectsearchbase.Width / 2), CInt(rectsearchbase.Height / 2), Color.Black, False)
        bmptmp.Dispose()

        ' The anchor's offset from the template corner is kept: anchor (130, 90), recttmpl at
        ' (100, 80) and locationptn (300, 200) put the patch at (270, 190).
        Dim recttmpl2 As Rectangle = New Rectangle(locationptn.X - (InspectionEngine.InspectionParamsList(0).AnchorPoint.X - recttmpl.X), locationptn.Y - (InspectionEngine.InspectionParamsList(0).AnchorPoint.Y - recttmpl.Y), recttmpl.Width, recttmpl.Height)
        ' The patch is taken from bmp4's centre, where RotateBitmapExpanded places the point it
        ' rotated about.
        Dim rectsearchbase2 As Rectangle = New Rectangle(CInt((bmp4.Width - recttmpl.Width) / 2), CInt((bmp4.Height - recttmpl.Height) / 2), recttmpl.Width, recttmpl.Height)
        DrawBitmapRegion(bmp1, recttmpl2, bmp4, rectsearchbase2)
        bmp4.Dispose()

        Return False
    End Function

    ''' <summary>
    ''' Draws srcRect of srcBmp into destRect of destBmp, scaling when the sizes differ, and returns
    ''' destBmp itself, changed in place.
    ''' </summary>
    Friend Shared Function DrawBitmapRegion(ByVal destBmp As Bitmap, ByVal destRect As Rectangle, ByVal srcBmp As Bitmap, ByVal srcRect As Rectangle) As Bitmap
        Dim g As Graphics = Graphics.FromImage(destBmp)
        g.DrawImage(srcBmp, destRect, srcRect, GraphicsUnit.Pixel)
        Return destBmp
    End Function

    ''' <summary>
    ''' The bitmap reads its stream for as long as it lives, so the stream holds the file's bytes
    ''' and the file itself is not kept open.
    ''' </summary>
    Friend Shared Function LoadBitmapFromFile(ByVal filename As String) As Bitmap
        Dim fs As New MemoryStream(File.ReadAllBytes(filename))
        ' CType throws InvalidCastException when the stream holds an image that is not a Bitmap,
        ' such as a metafile.
        Dim bmp As Bitmap = CType(Image.FromStream(fs), Bitmap)
        Return bmp
    End Function

    ''' <summary>
    ''' Copies a Format32bppArgb bitmap into bgraarr, 4 bytes per pixel in blue, green, red, alpha
    ''' order. Four-byte pixels leave no row padding, so the block copy matches for any width.
    ''' bgraarr must hold width × height × 4 bytes; every other format, including 32bppRgb and
    ''' 32bppPArgb, only shows a message box.
    ''' </summary>
    Friend Shared Sub CopyBitmap32ToByteArray(ByRef bmp As Bitmap, ByRef bgraarr As Byte())
        Dim BmData As BitmapData
        Dim iptr As IntPtr
        Dim bounds As New Rectangle(0, 0, bmp.Width, bmp.Height)
        BmData = bmp.LockBits(bounds, ImageLockMode.ReadOnly, bmp.PixelFormat)
        iptr = BmData.Scan0

        If bmp.PixelFormat = PixelFormat.Format32bppArgb Then
            Marshal.Copy(iptr, bgraarr, 0, bmp.Width * bmp.Height * 4)
            Marshal.Copy(iptr, bgraarr, 0, bmp.Width * bmp.Height * 4)
            bmp.UnlockBits(BmData)
        Else
            MsgBox("CopyBMP32ToByteArray: This format is not 32bit RGB.")
        End If
    End Sub

    ''' <summary>
    ''' Creates a bitmap of the given format and fills it with width × height × 3 bytes, the size of
    ''' a packed 24-bit image; every call here passes Format24bppRgb. bytes must hold that many, and
    ''' width × 3 must be a multiple of 4 so rows line up with the bitmap's stride. The pixels are
    ''' copied, so the bitmap does not depend on bytes afterwards.
    ''' </summary>
    Friend Shared Function CreateBitmapFromBytes(ByRef bytes As Byte(), ByVal width As Integer, ByVal height As Integer, ByVal format As PixelFormat) As Bitmap
        Dim bmp As New Bitmap(width, height, format)
        Dim bounds As New Rectangle(0, 0, bmp.Width, bmp.Height)
        Dim BmData As BitmapData = bmp.LockBits(bounds, ImageLockMode.WriteOnly, bmp.PixelFormat)
        Dim iptr As IntPtr = BmData.Scan0
        Marshal.Copy(bytes, 0, iptr, width * height * 3)
        bmp.UnlockBits(BmData)
        Return bmp
    End Function

    ''' <summary>
    ''' A bitmap with a copy of the width × height packed 24-bit pixels at pixels, as a camera
    ''' frame or a demosaic result holds them. Unlike a Bitmap built on that memory (whose 24-bit
    ''' rows Mono's GDI+ reads as 32-bit ones), it stays valid once the memory is freed.
    ''' </summary>
    Friend Shared Function CreateBitmapFromPointer(ByVal pixels As IntPtr, ByVal width As Integer, ByVal height As Integer) As Bitmap
        Dim bytes(width * height * 3 - 1) As Byte
        ' pixels must point to at least width × height × 3 readable bytes.
        Marshal.Copy(pixels, bytes, 0, bytes.Length)
        Return CreateBitmapFromBytes(bytes, width, height, PixelFormat.Format24bppRgb)
    End Function

    ''' <summary>
    ''' Returns a new bitmap with every byte replaced by 255 minus itself, so 30 becomes 225; bmp is
    ''' not changed. The 24bpp and width rules of CopyBitmap24ToByteArray apply.
    ''' </summary>
    Friend Shared Function InvertBitmap(ByRef bmp As Bitmap) As Bitmap
        Dim arr As Byte() = New Byte(bmp.Width * bmp.Height * 3 - 1) {}
        CopyBitmap24ToByteArray(bmp, arr)
        For i As Integer = 0 To arr.Length - 1
            arr(i) = CByte(255 - arr(i))
        Next
        Dim result As Bitmap = CreateBitmapFromBytes(arr, bmp.Width, bmp.Height, PixelFormat.Format24bppRgb)
        Return result
    End Function

    ''' <summary>
    ''' Binarises on one channel: a pixel whose byte at offset ch exceeds threshold turns white, any
    ''' other takes cr, cg and cb in bytes 0, 1 and 2, and GDI+ shows byte 0 as blue. With threshold
    ''' 128 a value of 128 gets the colour and 129 turns white. A new bitmap is returned.
    ''' </summary>
    Friend Shared Function ApplyColorThreshold(ByRef bmp As Bitmap, ByVal threshold As Integer, ByVal ch As Integer, ByVal cr As Byte, ByVal cg As Byte, ByVal cb As Byte) As Bitmap
        Dim arr As Byte() = New Byte(bmp.Width * bmp.Height * 3 - 1) {}
        CopyBitmap24ToByteArray(bmp, arr)
        Dim i, idx As Integer
        For i = 0 To bmp.Width * bmp.Height - 1
            idx = i * 3
            If arr(idx + ch) > threshold Then
                arr(idx) = 255
                arr(idx + 1) = 255
                arr(idx + 2) = 255
            Else
                arr(idx) = cr
                arr(idx + 1) = cg
                arr(idx + 2) = cb
            End If
        Next
        Dim result As Bitmap = CreateBitmapFromBytes(arr, bmp.Width, bmp.Height, PixelFormat.Format24bppRgb)
        Return result
    End Function

    ''' <summary>
    ''' Picks a threshold for channel ch: for each t from 1 to 255 the histogram splits into values
    ''' below t and values at or above t, each split is scored n1 × n2 × (mean1 − mean2)², and the
    ''' best t is returned. The cost is about 256 × 256 histogram reads whatever the image size.
    ''' </summary>
    Friend Shared Function ComputeOtsuThreshold(ByRef bmp As Bitmap, ByVal ch As Integer) As Byte
        Dim maxSigma As Double
        Dim level As Byte
        Dim rgbarr As Byte() = New Byte(bmp.Width * bmp.Height * 3 - 1) {}
        CopyBitmap24ToByteArray(bmp, rgbarr)
        Dim grayarr As Byte() = New Byte(bmp.Width * bmp.Height - 1) {}
        Dim i As Integer
        For i = 0 To grayarr.Length - 1
            grayarr(i) = rgbarr(i * 3 + ch)
        Next
        Dim hist(255) As Integer
        For i = 0 To grayarr.Length - 1
            hist(grayarr(i)) += 1
        Next
        Dim sigma(255) As Double
        Dim t As Integer
        Dim n1, n2 As Long
        Dim mean1, mean2 As Double
        For t = 1 To 255
            n1 = 0
            n2 = 0
            mean1 = 0
            mean2 = 0
            For i = 0 To t - 1
                n1 += hist(i)
                mean1 += i * hist(i)
            Next
            If n1 > 0 Then mean1 /= n1
            For i = t To 255
                n2 += hist(i)
                mean2 += i * hist(i)
            Next
            If n2 > 0 Then mean2 /= n2
            sigma(t) = n1 * n2 * (mean1 - mean2) ^ 2
        Next
        For t = 1 To 255
            ' `<=` lets a later t win ties: for an image half 50s and half 200s every t from 51 to
            ' 200 scores the same and 200 is returned. If every score is 0, as for an image of one
            ' value, the result is 255.
            If maxSigma <= sigma(t) Then
                maxSigma = sigma(t)
                level = CByte(t)
            End If
        Next
        Return level
    End Function

    ''' <summary>
    ''' Same scoring over arbitrary integers: the histogram has maxVal + 1 bins, so values must be
    ''' at least 0 and maxVal must fit an Integer, and memory grows with the largest value. An empty
    ''' array fails at values(0); if every value is 0 the loops do not run and 0 is returned. Ties
    ''' again go to the larger t.
    ''' </summary>
    Friend Shared Function ComputeOtsuLevel(ByRef values As Long()) As Long
        Dim maxVal As Long = values(0)
        Dim i As Integer
        For i = 0 To values.Length - 1
            If maxVal < values(i) Then maxVal = values(i)
        Next
        Dim hist(CInt(maxVal)) As Integer
        For i = 0 To values.Length - 1
            hist(CInt(values(i))) += 1
        Next
        Dim sigma(CInt(maxVal)) As Double
        Dim t As Integer
        Dim n1, n2 As Long
        Dim mean1, mean2 As Double
        For t = 1 To CInt(maxVal)
            n1 = 0
            n2 = 0
            mean1 = 0
            mean2 = 0
            For i = 0 To t - 1
                n1 += hist(i)
                mean1 += i * hist(i)
            Next
            If n1 > 0 Then mean1 /= n1
            For i = t To CInt(maxVal)
                n2 += hist(i)
                mean2 += i * hist(i)
            Next
            If n2 > 0 Then mean2 /= n2
            sigma(t) = n1 * n2 * (mean1 - mean2) ^ 2
        Next
        Dim maxSigma As Double
        Dim level As Long
        For t = 1 To CInt(maxVal)
            If maxSigma <= sigma(t) Then
                maxSigma = sigma(t)
                level = t
            End If
        Next
        Return level
    End Function

    ''' <summary>
    ''' Estimates a background colour from eight border samples, the four corners and the four edge
    ''' midpoints. Each channel is sorted on its own and element 3 of 8, the lower middle value, is
    ''' taken, so the result can combine channels from different samples: reds 10, 10, 12, 200, 201,
    ''' 202, 203, 250 give 200. Midpoints use CInt(width / 2), which rounds half to even, so width 5
    ''' gives column 2.
    ''' </summary>
    Friend Shared Function SampleCornerMedianColor(ByVal bmp As Bitmap) As Color
        Dim rs(7) As Integer
        Dim gs(7) As Integer
        Dim bs(7) As Integer
        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim px As Color = bmp.GetPixel(0, 0)
        rs(0) = px.R
        gs(0) = px.G
        bs(0) = px.B
        x = CInt(bmp.Width / 2)
        y = 0
        px = bmp.GetPixel(x, 0)
        rs(1) = px.R
        gs(1) = px.G
        bs(1) = px.B
        x = bmp.Width - 1
        y = 0
        px = bmp.GetPixel(x, 0)
        rs(2) = px.R
        gs(2) = px.G
        bs(2) = px.B
        x = 0
        y = CInt(bmp.Height / 2)
        px = bmp.GetPixel(0, y)
        rs(3) = px.R
        gs(3) = px.G
        bs(3) = px.B
        x = bmp.Width - 1
        y = CInt(bmp.Height / 2)
        px = bmp.GetPixel(x, y)
        rs(4) = px.R
        gs(4) = px.G
        bs(4) = px.B
        x = 0
        y = bmp.Height - 1
        px = bmp.GetPixel(0, y)
        rs(5) = px.R
        gs(5) = px.G
        bs(5) = px.B
        x = CInt(bmp.Width / 2)
        y = bmp.Height - 1
        px = bmp.GetPixel(x, y)
        rs(6) = px.R
        gs(6) = px.G
        bs(6) = px.B
        x = bmp.Width - 1
        y = bmp.Height - 1
        px = bmp.GetPixel(x, y)
        rs(7) = px.R
        gs(7) = px.G
        bs(7) = px.B
        Array.Sort(rs)
        Array.Sort(gs)
        Array.Sort(bs)
        Return Color.FromArgb(rs(3), gs(3), bs(3))
    End Function

    ''' <summary>
    ''' Returns a same-size 24bpp copy of bmp rotated by angle degrees about (centerX, centerY) and
    ''' then shifted by (−offsetX, −offsetY). TranslateTransform and RotateTransform prepend by
    ''' default, so the calls written last act first on source points: centre to origin, rotate,
    ''' back, then the offset. Uncovered areas keep backColor; sampling is bilinear.
    ''' </summary>
    Friend Shared Function RotateBitmapAroundCenter(ByRef bmp As Bitmap, ByVal offsetX As Integer, ByVal offsetY As Integer, ByVal angle As Single, ByVal centerX As Integer, ByVal centerY As Integer, ByVal backColor As Color) As Bitmap
        Dim dstBmp As New Bitmap(bmp.Width, bmp.Height, PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(dstBmp)
        g.Clear(backColor)
        g.ResetTransform()
        g.TranslateTransform(-offsetX, -offsetY)
        g.TranslateTransform(centerX, centerY)
        g.RotateTransform(angle)
        g.TranslateTransform(-centerX, -centerY)
        Dim dstRect As New Rectangle(0, 0, bmp.Width, bmp.Height)
        Dim srcRect As New Rectangle(0, 0, bmp.Width, bmp.Height)
        g.InterpolationMode = InterpolationMode.Bilinear
        g.DrawImage(bmp, dstRect, srcRect, GraphicsUnit.Pixel)
        g.Dispose()
        Return dstBmp
    End Function

    ''' <summary>
    ''' The order is reversed from RotateBitmapAroundCenter: the offset is applied to source points
    ''' first, with a plus sign, and the shifted image is then rotated about (centerX, centerY). At
    ''' angle 0 a positive offsetX moves content right here and left there.
    ''' </summary>
    Friend Shared Function RotateBitmapAroundOffset(ByRef bmp As Bitmap, ByVal angle As Single, ByVal centerX As Integer, ByVal centerY As Integer, ByVal offsetX As Integer, ByVal offsetY As Integer, ByVal backColor As Color) As Bitmap
        Dim dstBmp As New Bitmap(bmp.Width, bmp.Height, PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(dstBmp)
        g.Clear(backColor)
        g.ResetTransform()
        g.TranslateTransform(centerX, centerY)
        g.RotateTransform(angle)
        g.TranslateTransform(-centerX, -centerY)
        g.TranslateTransform(offsetX, offsetY)
        g.InterpolationMode = InterpolationMode.Bilinear
        Dim dstRect As New Rectangle(0, 0, bmp.Width, bmp.Height)
        Dim srcRect As New Rectangle(0, 0, bmp.Width, bmp.Height)
        g.DrawImage(bmp, dstRect, srcRect, GraphicsUnit.Pixel)
        g.Dispose()
        Return dstBmp
    End Function

    ''' <summary>
    ''' Rotates bmp by angle degrees about (centerX, centerY). With keepSize the output keeps bmp's
    ''' size and matches RotateBitmapAroundCenter with zero offset. Otherwise the output is sized to
    ''' the rotated bounds with the rotation centre in its middle, and backColor is not used.
    ''' </summary>
    Friend Shared Function RotateBitmapExpanded(ByRef bmp As Bitmap, ByVal angle As Single, ByVal centerX As Integer, ByVal centerY As Integer, ByVal backColor As Color, ByVal keepSize As Boolean) As Bitmap
        If keepSize Then
            Dim dstBmp As New Bitmap(bmp.Width, bmp.Height, PixelFormat.Format24bppRgb)
            Dim g As Graphics = Graphics.FromImage(dstBmp)
            g.Clear(backColor)
            g.ResetTransform()
            g.TranslateTransform(centerX, centerY)
            g.RotateTransform(angle)
            g.TranslateTransform(-centerX, -centerY)
            g.InterpolationMode = InterpolationMode.Bilinear
            Dim srcRect As New Rectangle(0, 0, bmp.Width, bmp.Height)
            Dim dstRect As New Rectangle(0, 0, bmp.Width, bmp.Height)
            g.DrawImage(bmp, dstRect, srcRect, GraphicsUnit.Pixel)
            g.Dispose()
            Return dstBmp
        End If

        ' MatrixOrder.Append applies the steps in the order written: centre to origin, then
        ' rotation about the origin. For a 60 × 30 image about (30, 15) by 90 degrees, (0, 0) maps
        ' to (15, −30) and the bounds span x −15 to 15 and y −30 to 30, 30 × 60.
        Dim mtx As New Matrix()
        mtx.Translate(-centerX, -centerY, MatrixOrder.Append)
        mtx.RotateAt(angle, New PointF(0, 0), MatrixOrder.Append)
        Using path As New GraphicsPath()
            ' DrawImage with a point array takes the upper-left, upper-right and lower-left
            ' corners; the fourth follows from the parallelogram.
            path.AddPolygon(New Point() {New Point(0, 0), New Point(bmp.Width, 0), New Point(0, bmp.Height)})
            path.Transform(mtx)
            Dim pts As PointF() = path.PathPoints
            Dim bounds As Rectangle = GetTransformedBounds(bmp, mtx)
            bounds.Width = InspectionEngine.AlignDownTo4(bounds.Width)
            bounds.Height = InspectionEngine.AlignDownTo4(bounds.Height)
            Dim rotBmp As New Bitmap(bounds.Width, bounds.Height, PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(rotBmp)
                Dim offsetMtx As New Matrix()
                ' Adds half the output size to each corner, so the rotation centre, at the origin
                ' after mtx, moves to rotBmp's middle; in the example above the corners shift by
                ' (15, 30) for 30 × 60 bounds.
                offsetMtx.Translate(CSng(rotBmp.Width / 2), CSng(rotBmp.Height / 2), MatrixOrder.Append)
                ' The offset moves the corner points themselves: Mono's GDI+ draws an image into a
                ' parallelogram without the Graphics transform.
                offsetMtx.TransformPoints(pts)
                g.DrawImage(bmp, pts)
                ' Returning inside the Using blocks disposes the Graphics and the path while
                ' rotBmp stays valid for the caller.
                Return rotBmp
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Bounds of img's four corners after mtx, rounded to whole pixels. For a bitmap, GetBounds in
    ''' world units is (0, 0, width, height); point types 0, 1, 1, 1 make one figure of a start
    ''' point and three line points.
    ''' </summary>
    Private Shared Function GetTransformedBounds(ByVal img As Image, ByVal mtx As Matrix) As Rectangle
        Dim unit As GraphicsUnit = GraphicsUnit.World
        Dim rect As Rectangle = Rectangle.Round(img.GetBounds(unit))
        Dim topLeft As New Point(rect.Left, rect.Top)
        Dim topRight As New Point(rect.Right, rect.Top)
        Dim bottomRight As New Point(rect.Right, rect.Bottom)
        Dim bottomLeft As New Point(rect.Left, rect.Bottom)
        Dim corners As Point() = New Point() {topLeft, topRight, bottomRight, bottomLeft}
        Dim types As Byte() = New Byte() {0, 1, 1, 1}
        Dim path As New GraphicsPath(corners, types)
        path.Transform(mtx)
        Return Rectangle.Round(path.GetBounds())
    End Function

    ''' <summary>
    ''' Returns a same-size copy shifted by (−offsetX, −offsetY): offsetX 10 moves content 10 pixels
    ''' left and fills the uncovered right strip with backColor.
    ''' </summary>
    Friend Shared Function TranslateBitmap(ByRef bmp As Bitmap, ByVal offsetX As Integer, ByVal offsetY As Integer, ByVal backColor As Color) As Bitmap
        Dim dstBmp As New Bitmap(bmp.Width, bmp.Height, PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(dstBmp)
        g.Clear(backColor)
        g.ResetTransform()
        g.TranslateTransform(-offsetX, -offsetY)
        g.InterpolationMode = InterpolationMode.Bilinear
        Dim dstRect As New Rectangle(0, 0, bmp.Width, bmp.Height)
        Dim srcRect As New Rectangle(0, 0, bmp.Width, bmp.Height)
        g.DrawImage(bmp, dstRect, srcRect, GraphicsUnit.Pixel)
        g.Dispose()
        Return dstBmp
    End Function

    ''' <summary>
    ''' Loads a 24bpp image file into bufferrgb and shows a copy in PCtureBox1. Width1 and Height
    ''' return the file's own size even when the image is resized afterwards. The result is 0 both
    ''' on success and when the file is not 24bpp (after a message box), and −1 if any step throws.
    ''' bufferrgb is reallocated to wantWidth × wantHeight × 3 bytes.
    ''' </summary>
    Friend Shared Function LoadBitmapIntoPictureBox(ByVal filename As String, ByRef PCtureBox1 As PictureBox, ByRef bufferrgb() As Byte, ByVal wantWidth As Integer, ByVal wantHeight As Integer, ByRef Width1 As Integer, ByRef Height As Integer) As Integer
        Dim result As Integer
        Try
            Dim org_bmp24 As Bitmap = LoadBitmapFromFile(filename)

            If org_bmp24.PixelFormat <> PixelFormat.Format24bppRgb Then
                MsgBox("This file is not 24bit RGB.", MsgBoxStyle.Information)
                org_bmp24.Dispose()
                Return result
            End If
            Width1 = org_bmp24.Width
            Height = org_bmp24.Height
            ' On a size mismatch the image is scaled bilinearly to wantWidth × wantHeight onto a
            ' bitmap sized InspectionEngine.ImageSize, so the two sizes must agree for the buffer
            ' copy below to match. The message text comes from Lang.LoadedSentences.
            If Width1 <> wantWidth Or Height <> wantHeight Then
                MsgBox(Lang.LoadedSentences.VI178 & org_bmp24.Width.ToString & " x " & org_bmp24.Height.ToString & vbCrLf & Lang.LoadedSentences.VI179 & wantWidth.ToString & " x " & wantHeight.ToString & vbCrLf & Lang.LoadedSentences.VI180, MsgBoxStyle.Information)
                Dim new_bmp24 As New Bitmap(InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, PixelFormat.Format24bppRgb)
                Dim grx As Graphics = Graphics.FromImage(new_bmp24)
                grx.InterpolationMode = InterpolationMode.Bilinear
                grx.DrawImage(org_bmp24, 0, 0, wantWidth, wantHeight)
                org_bmp24.Dispose()
                org_bmp24 = new_bmp24
                grx.Dispose()
            End If

            ReDim bufferrgb(wantWidth * wantHeight * 3 - 1)
            ' wantWidth × 3 must be a multiple of 4, as CopyBitmap24ToByteArray copies without row
            ' padding.
            CopyBitmap24ToByteArray(org_bmp24, bufferrgb)
            Try
                ' Disposes the image the box showed before; an exception there is ignored so
                ' loading continues.
                If Not IsNothing(PCtureBox1.Image) Then PCtureBox1.Image.Dispose()
            Catch
            End Try
            ' The box gets its own 24bpp copy, so org_bmp24 can be disposed right after.
            Dim copy_bmp24 As Bitmap = CopyBMP24toBMP24(org_bmp24)
            org_bmp24.Dispose()
            PCtureBox1.Image = copy_bmp24
        Catch
            result = -1
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Copies the bytes into a 24bpp bitmap as rows of Width × 3 with no padding, so Width must be
    ''' a multiple of 4. Only names ending in JPG, BMP or PNG,
    ''' in any case, are written; "a.jpeg" ends in "PEG", so nothing is saved. Errors show a
    ''' message box instead of propagating.
    ''' </summary>
    Friend Shared Sub SaveBytesAsImage(ByRef bufferrgb() As Byte, ByVal filename As String, ByVal Width As Integer, ByVal Height As Integer, ByVal jpgQuality As Integer)
        Try
            ' A bitmap made over the buffer's own memory saves scrambled under libgdiplus.
            Dim bmp24 As Bitmap = CreateBitmapFromBytes(bufferrgb, Width, Height, PixelFormat.Format24bppRgb)
            If UCase(Right(filename, 3)) = "JPG" Then
                SaveJpegImageWithQuality(bmp24, filename, jpgQuality)
            ElseIf UCase(Right(filename, 3)) = "BMP" Then
                ' Backslashes become the system's separator so names written with backslashes
                ' still resolve where the separator is '/'.
                bmp24.Save(filename.Replace("\"c, Path.DirectorySeparatorChar), ImageFormat.Bmp)
            ElseIf UCase(Right(filename, 3)) = "PNG" Then
                bmp24.Save(filename.Replace("\"c, Path.DirectorySeparatorChar), ImageFormat.Png)
            End If
            bmp24.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message & " : File name = " & filename, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Saves bmp24 as JPEG at quality (the encoder takes 0 to 100) and disposes bmp24 afterwards,
    ''' so callers must not use it after the call. The name's extension is replaced with the
    ''' encoder's first listed extension in lower case.
    ''' </summary>
    Public Shared Sub SaveJpegImageWithQuality(ByVal bmp24 As Bitmap, ByVal fileName As String, ByVal quality As Integer)
        Dim eparams As EncoderParameters
        Dim ep As EncoderParameter
        Dim ext As String
        Dim fileFullPath As String
        Dim info As ImageCodecInfo

        eparams = New EncoderParameters(1)  'パラメータの数
        ep = New EncoderParameter(Encoder.Quality, CLng(quality))
        eparams.Param(0) = ep
        info = GetEncoderInfo("image/jpeg")
        ' FilenameExtension is a semicolon-separated list of patterns; the first goes through
        ' Path.GetExtension and ToLower, so a list starting "*.JPG" gives ".jpg" and "out.JPG" is
        ' saved as "out.jpg".
        ext = info.FilenameExtension
        ext = ext.Split(";"c)(0)
        ext = Path.GetExtension(ext).ToLower
        fileFullPath = Path.ChangeExtension(fileName, ext)

        ' GDI+ opens the file itself, so the path gets this system's separator first.
        bmp24.Save(fileFullPath.Replace("\"c, Path.DirectorySeparatorChar), info, eparams)
        bmp24.Dispose()
        eparams.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the first installed encoder whose MIME type equals mimeType exactly, or Nothing when
    ''' none matches.
    ''' </summary>
    Private Shared Function GetEncoderInfo(ByVal mimeType As String) As ImageCodecInfo
        Dim j As Integer
        Dim encoders() As ImageCodecInfo
        encoders = ImageCodecInfo.GetImageEncoders()
        For j = 0 To encoders.Length - 1
            If encoders(j).MimeType = mimeType Then
                Return encoders(j)
            End If
        Next j
        Return Nothing
    End Function

    ''' <summary>
    ''' Same search keyed by the format's Guid instead of a MIME type.
    ''' </summary>
    Private Shared Function GetEncoderInfo(ByVal imageFormat As ImageFormat) As ImageCodecInfo
        Dim j As Integer
        Dim encoders() As ImageCodecInfo
        encoders = ImageCodecInfo.GetImageEncoders()
        For j = 0 To encoders.Length - 1
            If encoders(j).FormatID = imageFormat.Guid Then
                Return encoders(j)
            End If
        Next j
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes a gray version of bufferrgb into buffer, reallocated to width × height × 3, with the
    ''' same mean value in all three bytes of each pixel. bufferrgb must hold that many bytes.
    ''' </summary>
    Friend Shared Sub ConvertToGrayscale(ByRef bufferrgb() As Byte, ByRef buffer() As Byte, ByVal Width As Integer, ByVal Height As Integer)

        ReDim buffer(Width * Height * 3 - 1)

        Dim x, y, i As Integer
        Dim Y0 As Byte
        For y = 0 To Height - 1
            For x = 0 To Width - 1
                i = (y * Width + x) * 3
                ' Bytes 2, 1 and 0 go to parameters B, G and R; RGB_To_Y only averages them, so
                ' the order does not change the result: bytes 10, 20, 40 give 23.
                Y0 = RGB_To_Y(bufferrgb(i + 2), bufferrgb(i + 1), bufferrgb(i))
                buffer(i) = Y0
                buffer(i + 1) = Y0
                buffer(i + 2) = Y0
            Next
        Next
    End Sub

    Public Shared Function RGB_To_Y(ByVal B As Byte, ByVal G As Byte, ByVal R As Byte) As Byte
        Dim Y As Double
        Try
            ' CInt on the first operand makes the sum Integer; Byte + Byte stays Byte in VB and
            ' would overflow past 255. The mean is at most 255 and CByte rounds it: 1, 2, 2 give 5
            ' / 3 ≈ 1.67, stored as 2.
            Y = (CInt(B) + G + R) / 3
            RGB_To_Y = CByte(Y)
        Catch
            RGB_To_Y = G
        End Try
    End Function

    ''' <summary>
    ''' Draws srcbmp24 onto a new 24bpp bitmap of the same pixel size, giving a copy independent of
    ''' the source and in 24bpp whatever the source format.
    ''' </summary>
    Public Shared Function CopyBMP24toBMP24(ByVal srcbmp24 As Bitmap) As Bitmap
        Dim dstbmp24 As New Bitmap(srcbmp24.Width, srcbmp24.Height, PixelFormat.Format24bppRgb)
        Dim g1 As Graphics = Graphics.FromImage(dstbmp24)
        g1.DrawImageUnscaled(srcbmp24, 0, 0)
        g1.Dispose()
        Return dstbmp24
    End Function

    ''' <summary>
    ''' Drops the alpha byte of each pixel of a Format32bppArgb bitmap and builds a 24bpp bitmap
    ''' from the rest. For any other format CopyBitmap32ToByteArray only shows a message and the
    ''' buffer stays zero, so the result is black. The width rule of CreateBitmapFromBytes applies
    ''' to the output.
    ''' </summary>
    Public Shared Function CopyBMP32toBMP24(ByVal srcbmp32 As Bitmap) As Bitmap
        Dim buffer(srcbmp32.Width * srcbmp32.Height * 4) As Byte
        'Copy to BGRA
        CopyBitmap32ToByteArray(srcbmp32, buffer)
        Dim buffer2(srcbmp32.Width * srcbmp32.Height * 3 - 1) As Byte
        Dim Width As Integer = srcbmp32.Width
        Dim Height As Integer = srcbmp32.Height
        Dim ix As Integer = 0
        Dim ix32 As Integer
        Dim x, y, i As Integer
        For y = 0 To Height - 1
            For x = 0 To Width - 1
                ' Takes bytes 0 to 2 of each 4-byte source pixel in sequence, so ix always equals
                ' 3 × pixel index + i.
                For i = 0 To 2
                    ix32 = (y * Width + x) * 4 + i
                    buffer2(ix) = buffer(ix32)
                    ix += 1
                Next
            Next
        Next
        Dim bmp24 As Bitmap = CreateBitmapFromBytes(buffer2, srcbmp32.Width, srcbmp32.Height, PixelFormat.Format24bppRgb)
        Return bmp24
    End Function

    ''' <summary>
    ''' The Bitmap(Image) constructor yields a Format32bppArgb bitmap, which passes the format test
    ''' in CopyBitmap32ToByteArray; that temporary is disposed once converted.
    ''' </summary>
    Public Shared Function CopyImage32ToBitmap24(ByVal srcImg As Image) As Bitmap
        Dim bmp32 As New Bitmap(srcImg)
        Dim bmp1 As Bitmap = CopyBMP32toBMP24(bmp32)
        bmp32.Dispose()
        Return bmp1
    End Function

    ''' <summary>
    ''' Marks edges in channel ch. Stride is one row in bytes and scan0 one pixel, so each interior
    ''' pixel compares its left and right neighbours and its upper and lower ones; when the larger
    ''' difference exceeds dlVal the pixel gets cr, cg, cb in bytes 0, 1, 2, otherwise white. A new
    ''' bitmap is returned.
    ''' </summary>
    Friend Shared Function HighlightEdges(ByRef bmp1 As Bitmap, ByVal dlVal As Integer, ByVal ch As Integer, ByVal cr As Byte, ByVal cg As Byte, ByVal cb As Byte) As Bitmap
        Dim arr1 As Byte() = New Byte(bmp1.Width * bmp1.Height * 3 - 1) {}
        CopyBitmap24ToByteArray(bmp1, arr1)
        Dim arr2 As Byte() = New Byte(bmp1.Width * bmp1.Height * 3 - 1) {}
        Dim width As Integer = bmp1.Width
        Dim height As Integer = bmp1.Height
        Dim Stride As Integer = 3 * width * 1
        Dim scan0 As Integer = 3
        Dim x, y, i As Integer
        Dim difvall1, difvall2, difval As Integer
        For y = 1 To height - 2
            For x = 1 To width - 2
                i = (y * width + x) * 3
                ' Example: left 40 and right 100 give 60, above 90 and below 95 give 5, so with
                ' dlVal 50 the pixel is marked. CInt on the first operand makes the subtraction
                ' Integer, so a larger right-hand byte gives a negative number instead of a Byte
                ' overflow.
                difvall1 = Math.Abs(CInt(arr1(i + ch - scan0)) - arr1(i + ch + scan0))
                difvall2 = Math.Abs(CInt(arr1(i + ch - Stride)) - arr1(i + ch + Stride))
                If difvall1 > difvall2 Then difval = difvall1 Else difval = difvall2

                If difval > dlVal Then 'Difference Level
                    arr2(i) = cr
                    arr2(i + 1) = cg
                    arr2(i + 2) = cb
                Else
                    arr2(i) = 255
                    arr2(i + 1) = 255
                    arr2(i + 2) = 255
                End If
            Next
        Next
        ' The interior loop never writes the outer frame and arr2 starts at 0, so these four loops
        ' whiten the left column, right column, top row and bottom row.
        For y = 0 To height - 1
            For x = 0 To 0
                i = (y * width + x) * 3
                arr2(i) = 255
                arr2(i + 1) = 255
                arr2(i + 2) = 255
            Next
        Next
        For y = 0 To height - 1
            For x = width - 1 To width - 1
                i = (y * width + x) * 3
                arr2(i) = 255
                arr2(i + 1) = 255
                arr2(i + 2) = 255
            Next
        Next
        For y = 0 To 0
            For x = 0 To width - 1
                i = (y * width + x) * 3
                arr2(i) = 255
                arr2(i + 1) = 255
                arr2(i + 2) = 255
            Next
        Next
        For y = height - 1 To height - 1
            For x = 0 To width - 1
                i = (y * width + x) * 3
                arr2(i) = 255
                arr2(i + 1) = 255
                arr2(i + 2) = 255
            Next
        Next

        Return CreateBitmapFromBytes(arr2, bmp1.Width, bmp1.Height, PixelFormat.Format24bppRgb)
    End Function

    ''' <summary>
    ''' Builds a one-byte-per-pixel mask in arrOverlay, 255 for marked and 0 otherwise, from the
    ''' packed 3-byte image arrMaster. arrOverlay is reallocated to arrMaster.Length / 3 bytes, so
    ''' its old contents are discarded. method 0 marks strong edges, method 1 dark pixels; any other
    ''' method leaves the mask all 0.
    ''' </summary>
    Public Shared Function CreateMasterOverlayImage(ByRef arrMaster As Byte(), ByRef arrOverlay As Byte(), ByVal method As Integer, ByVal width As Integer, ByVal height As Integer) As Integer
        ''arrMaster: 24bit, arrOverlay: 8bit
        Dim Stride As Integer
        Dim diffval1, diffval2 As Integer
        Dim scan0 As Integer
        Dim ix As Integer
        Dim totnum As Integer

        ReDim arrOverlay(CInt(arrMaster.Length / 3) - 1)
        If method = 0 Then
            Dim arrOverlayTmp As Byte() = New Byte(arrOverlay.Length - 1) {}
            ' Differences are taken two pixels apart, scan0 being two pixels and Stride two rows
            ' in bytes, so the loops start at 2 and stop three short of each size to stay inside.
            ' Only byte 1 of each pixel is compared.
            Stride = 3 * width * 2
            scan0 = 6
            Dim x, y, i, j As Integer
            For y = 2 To height - 2 - 1
                For x = 2 To width - 2 - 1
                    j = (y * width + x) * 3
                    i = (y * width + x)
                    diffval1 = Math.Abs(CInt(arrMaster(j + 1 - scan0)) - arrMaster(j + 1 + scan0))
                    diffval2 = Math.Abs(CInt(arrMaster(j + 1 - Stride)) - arrMaster(j + 1 + Stride))
                    If diffval1 > diffval2 Then
                        arrOverlayTmp(i) = CByte(diffval1)
                    Else
                        arrOverlayTmp(i) = CByte(diffval2)
                    End If
                Next
            Next

            ' accum is a histogram of difference values and totnum 0.01 % of the pixel count, 31
            ' for 640 × 480.
            Dim accum(255) As Integer
            For x = 0 To arrOverlayTmp.Length - 1
                accum(arrOverlayTmp(x)) += 1
            Next
            totnum = CInt(width * height * 0.0001)
            ' Finds the largest difference value reached by more than totnum pixels and marks
            ' pixels above half of it: for 81, CInt(40.5) rounds to 40 and differences from 41 up
            ' are marked. If no bin qualifies the loop leaves ix at −1, CInt(−0.5) gives 0, and
            ' every pixel with any difference is marked.
            For ix = accum.Length - 1 To 0 Step -1
                If accum(ix) > totnum Then Exit For
            Next
            ix = CInt(ix / 2)
            For x = 0 To arrOverlayTmp.Length - 1
                If arrOverlayTmp(x) > ix Then arrOverlay(x) = 255
            Next
        ElseIf method = 1 Then
            Dim n As Integer
            For n = 0 To arrOverlay.Length - 1
                ' Byte 1 below 128 marks the pixel: 127 is marked, 128 is not.
                If arrMaster(n * 3 + 1) < 128 Then arrOverlay(n) = 255
            Next
        End If
    End Function

    ''' <summary>
    ''' Finds where in imgbytes the template at templaterect of imgbytes_master fits best; both are
    ''' packed 3-byte images of size imgsz. Candidate corners lie on a grid of spacing steps and are
    ''' scored by the sum of absolute differences over a sparser grid of sample points; the best are
    ''' then taken greedily, each flagging a window of neighbours. Returns the accepted top-left
    ''' corners, best score first, or Nothing when none is accepted.
    ''' </summary>
    Public Shared Function PatternSearch_2D(ByVal templaterect As Rectangle, ByRef imgbytes() As Byte, ByRef imgbytes_master() As Byte, ByVal imgsz As Size, ByVal par_dthresh As Double, ByVal par_dnum As Integer, ByVal par_shadingcorr As Boolean, ByVal par_accuschstep As Integer, ByVal par_accuintg As Integer) As Point()
        Dim sumr_mplt As Integer
        Dim sumg_mplt As Integer
        Dim sumb_mplt As Integer
        Dim percPre As Integer
        Dim sumMAX As Integer
        Dim bestIdx As Integer

        FrmMain.prgMain.Visible = True
        FrmMain.SetLblStatus("Searching ...", Color.Blue)

        Dim i, j As Integer
        Dim steps As Integer
        ' Both spacings come from the template's shorter side: for a 40 × 60 template,
        ' par_accuschstep 8 gives steps 5 and par_accuintg 10 gives intgs 4; each is at least 1.
        If templaterect.Width < templaterect.Height Then
            steps = CInt(templaterect.Width / par_accuschstep)
        Else
            steps = CInt(templaterect.Height / par_accuschstep)
        End If
        If steps < 1 Then steps = 1
        Dim intgs As Integer
        If templaterect.Width < templaterect.Height Then
            intgs = CInt(templaterect.Width / par_accuintg)
        Else
            intgs = CInt(templaterect.Height / par_accuintg)
        End If
        If intgs < 1 Then intgs = 1

        Dim num As Integer = 0
        ' Counting first lets the arrays be sized exactly: a 640 × 480 image with that template
        ' and step 5 has 120 columns and 84 rows, 10 080 candidates. The bounds stop one short, so
        ' a template flush with the right or bottom edge is never a candidate.
        For j = 0 To imgsz.Height - templaterect.Height - 1 Step steps
            For i = 0 To imgsz.Width - templaterect.Width - 1 Step steps
                num += 1
            Next i
        Next j

        Dim pts_slct(num - 1) As Point
        Dim imgsts(num - 1) As Integer 'image start index

        num = 0
        For j = 0 To imgsz.Height - templaterect.Height - 1 Step steps
            For i = 0 To imgsz.Width - templaterect.Width - 1 Step steps
                pts_slct(num).X = i
                pts_slct(num).Y = j
                ' imgsts holds each candidate's top-left byte offset: (5, 10) in a 640-wide image
                ' is (10 × 640 + 5) × 3 = 19 215.
                imgsts(num) = (j * imgsz.Width + i) * 3
                num += 1
            Next i
        Next j

        Dim x, y As Integer
        Dim numInt As Integer = 0
        For y = 0 To templaterect.Height - 1 Step intgs
            For x = 0 To templaterect.Width - 1 Step intgs
                numInt += 1
            Next
        Next

        Dim ptsIntTmp_temp(numInt - 1) As Integer 'integration points template
        numInt = 0
        For y = 0 To templaterect.Height - 1 Step intgs
            For x = 0 To templaterect.Width - 1 Step intgs
                ' Sample offsets are relative to a top-left corner with imgsz.Width as row length,
                ' so they index both images only because both have size imgsz. The 40 × 60
                ' template with intgs 4 gives 10 × 15 = 150 samples.
                ptsIntTmp_temp(numInt) = (y * imgsz.Width + x) * 3
                numInt += 1
            Next x
        Next y
        ' idxSt is the template's own top-left byte offset in imgbytes_master.
        Dim idxSt As Integer = (templaterect.Y * imgsz.Width + templaterect.X) * 3
        Dim idx As Integer
        Dim sumr_data As Integer
        Dim sumg_data As Integer
        Dim sumb_data As Integer

        Dim sum_data As Integer()
        ReDim sum_data(num - 1)

        ' This is the shading correction. It takes a per-channel mean over the sample points
        ' at the template rectangle of imgbytes_master. For each candidate, its own mean minus
        ' this reference is subtracted before comparing, so a uniform brightness shift does not
        ' count as a difference.
        If par_shadingcorr = True Then
            For idx = 0 To ptsIntTmp_temp.Length - 1
                sumr_mplt += imgbytes_master(idxSt + ptsIntTmp_temp(idx) + 0)
                sumg_mplt += imgbytes_master(idxSt + ptsIntTmp_temp(idx) + 1)
                sumb_mplt += imgbytes_master(idxSt + ptsIntTmp_temp(idx) + 2)
            Next
            sumr_mplt = CInt(sumr_mplt / ptsIntTmp_temp.Length)
            sumg_mplt = CInt(sumg_mplt / ptsIntTmp_temp.Length)
            sumb_mplt = CInt(sumb_mplt / ptsIntTmp_temp.Length)
        End If
        Dim perc As Integer
        Dim n As Integer
        For n = 0 To imgsts.Length - 1
            ' The progress bar is set and redrawn only when the whole percentage changes, not for
            ' every candidate.
            perc = CInt(n / imgsts.Length * 100.0)
            If perc <> percPre Then
                FrmMain.prgMain.Value = perc
                percPre = perc
                FrmMain.prgMain.Refresh()
            End If
            sumr_data = 0
            sumg_data = 0
            sumb_data = 0
            If par_shadingcorr = True Then
                For idx = 0 To ptsIntTmp_temp.Length - 1
                    sumr_data += imgbytes(imgsts(n) + ptsIntTmp_temp(idx) + 0)
                    sumg_data += imgbytes(imgsts(n) + ptsIntTmp_temp(idx) + 1)
                    sumb_data += imgbytes(imgsts(n) + ptsIntTmp_temp(idx) + 2)
                Next
                sumr_data = CInt(sumr_data / ptsIntTmp_temp.Length)
                sumg_data = CInt(sumg_data / ptsIntTmp_temp.Length)
                sumb_data = CInt(sumb_data / ptsIntTmp_temp.Length)

                sumr_data = sumr_data - sumr_mplt
                sumg_data = sumg_data - sumg_mplt
                sumb_data = sumb_data - sumb_mplt
            End If
            For idx = 0 To ptsIntTmp_temp.Length - 1
                ' Without shading correction the per-channel offsets stay 0 and this is a plain
                ' absolute difference. sumMAX records the largest score, which the selection uses
                ' as a scale.
                sum_data(n) += Math.Abs(imgbytes(imgsts(n) + ptsIntTmp_temp(idx) + 0) - sumr_data - imgbytes_master(idxSt + ptsIntTmp_temp(idx) + 0))
                sum_data(n) += Math.Abs(imgbytes(imgsts(n) + ptsIntTmp_temp(idx) + 1) - sumg_data - imgbytes_master(idxSt + ptsIntTmp_temp(idx) + 1))
                sum_data(n) += Math.Abs(imgbytes(imgsts(n) + ptsIntTmp_temp(idx) + 2) - sumb_data - imgbytes_master(idxSt + ptsIntTmp_temp(idx) + 2))
                If sumMAX < sum_data(n) Then sumMAX = sum_data(n)
            Next
        Next

        ' flgs marks candidates taken or suppressed. trcW and trcH bound the suppression window by
        ' the template size and by the room left in the image; linw is the number of candidates
        ' per grid row, so one grid row is an index step of linw.
        Dim flgs(num - 1) As Boolean
        Dim ptsIntTmp As Point() = New Point(0) {}
        Dim sumSlct As Integer()
        ReDim sumSlct(0)
        Dim cnt As Integer = 0
        Dim foundHazure As Boolean = False
        Dim halfW As Integer = CInt(templaterect.Width / 2)
        Dim halfH As Integer = CInt(templaterect.Height / 2)
        Dim ptsCircleX, ptsCircleY As Integer
        Dim trcW, trcH As Integer
        If imgsz.Width - templaterect.Width - 1 > templaterect.Width - 1 Then
            trcW = templaterect.Width - 1
        Else
            trcW = imgsz.Width - templaterect.Width - 1
        End If
        If imgsz.Height - templaterect.Height - 1 > templaterect.Height - 1 Then
            trcH = templaterect.Height - 1
        Else
            trcH = imgsz.Height - templaterect.Height - 1
        End If
        Dim linw As Integer = 0
        For x = 0 To imgsz.Width - templaterect.Width - 1 Step steps
            linw += 1
        Next
        ' Window half-sizes in grid cells: trcW 39 with steps 5 gives ptsCircleX = CInt(7.8) − 2 =
        ' 6, so x offsets run −3 to 3. ptsCircle stores each window cell as the index offset y ×
        ' linw + x.
        ptsCircleX = CInt(trcW / steps) - 2
        ptsCircleY = CInt(trcH / steps) - 2
        Dim ptsCircleNum As Integer = 0
        For y = -CInt(ptsCircleY / 2) To CInt(ptsCircleY / 2)
            For x = -CInt(ptsCircleX / 2) To CInt(ptsCircleX / 2)
                ptsCircleNum += 1
            Next
        Next
        Dim ptsCircle(ptsCircleNum - 1) As Integer
        ptsCircleNum = 0
        For y = -CInt(ptsCircleY / 2) To CInt(ptsCircleY / 2)
            For x = -CInt(ptsCircleX / 2) To CInt(ptsCircleX / 2)
                ptsCircle(ptsCircleNum) = y * linw + x
                ptsCircleNum += 1
            Next
        Next

        Dim sumMin As Integer
        Dim n1, ptIdx As Integer
        ' Each round takes the unflagged candidate with the lowest score. sumMin starts above
        ' sumMAX and stays there only when every candidate is flagged, which ends the search.
        Do
            foundHazure = False
            sumMin = sumMAX + 1
            For n = 0 To sum_data.Length - 1
                If flgs(n) = False AndAlso sumMin > sum_data(n) Then
                    sumMin = sum_data(n)
                    bestIdx = n
                End If
            Next
            If sumMin > sumMAX Then Exit Do
            ' After the first acceptance and with par_dnum ≤ 0, the search stops once the best
            ' remaining score passes a mix of sumMAX and the first accepted score: sumMAX 10 000,
            ' first score 1 000 and par_dthresh 0.9 give 1 900. With par_dnum > 0 this test never
            ' stops the loop, which runs until par_dnum candidates are accepted or none remain.
            If cnt > 0 AndAlso sumMin > sumMAX * (1.0 - par_dthresh) + sumSlct(0) * par_dthresh AndAlso (par_dnum <= 0 OrElse cnt >= par_dnum) Then Exit Do

            For n1 = 0 To ptsCircleNum - 1
                ptIdx = bestIdx + ptsCircle(n1)
                ' The pixel-coordinate test keeps the window within half a template of the
                ' candidate and stops index offsets from wrapping into the ends of neighbouring
                ' grid rows. If a cell in the window was already flagged the candidate is dropped,
                ' though its window is still flagged, so an accepted candidate's window never
                ' holds a cell flagged earlier.
                If ptIdx >= 0 And ptIdx < pts_slct.Length AndAlso (pts_slct(ptIdx).X > pts_slct(bestIdx).X - halfW And pts_slct(ptIdx).X < pts_slct(bestIdx).X + halfW And pts_slct(ptIdx).Y > pts_slct(bestIdx).Y - halfH And pts_slct(ptIdx).Y < pts_slct(bestIdx).Y + halfH) Then
                    If flgs(ptIdx) = False Then
                        flgs(ptIdx) = True
                    Else
                        foundHazure = True
                    End If
                End If
            Next

            If foundHazure = False Then
                ' ptsIntTmp and sumSlct grow by one per accepted match; sumSlct(0), the first and
                ' lowest accepted score, feeds the stop test above.
                ReDim Preserve ptsIntTmp(cnt)
                ReDim Preserve sumSlct(cnt)
                ptsIntTmp(cnt) = pts_slct(bestIdx)
                sumSlct(cnt) = sumMin
                cnt = cnt + 1
                If par_dnum > 0 AndAlso cnt >= par_dnum Then Exit Do
            End If
        Loop

        FrmMain.prgMain.Visible = False
        FrmMain.SetLblStatus("", Color.Black)
        If cnt > 0 Then Return ptsIntTmp
        Return Nothing
    End Function

    ''' <summary>
    ''' Traces outer contours of blobs in a binary image bin (0 or 1) inside (x0, y0)–(x1, y1),
    ''' writing blob numbers from 1 into labels and per-blob results into lengths, startPts and, on
    ''' request, centroids and rects. Rows are scanned for an unlabelled pixel at a 0-to-1 step, and
    ''' an 8-neighbour tracer walks the border back to it. With findOutline contours are kept, long
    ''' ones are split where they pinch, and medians come back in medianLength and typicalSize.
    ''' Result arrays grow as needed, are trimmed to the blob count, and must not be Nothing on
    ''' entry.
    ''' </summary>
    Friend Shared Sub TraceBlobContours(ByVal findMaxLength As Boolean, ByVal findCentroid As Boolean, ByVal findBoundingRect As Boolean, ByVal findOutline As Boolean, ByVal width As Integer, ByVal height As Integer, ByVal x0 As Integer, ByVal y0 As Integer, ByVal x1 As Integer, ByVal y1 As Integer, ByVal blobsizeMIN As Integer, ByVal blobsizeMAX As Integer, ByRef medianLength As Integer, ByRef typicalSize As Size, ByRef bin As Byte(), ByRef labels As Integer(), ByRef lengths As Integer(), ByRef startPts As Point(), ByRef centroids As Point(), ByRef rects As Rectangle())
        Dim searchDir As Integer
        Dim perim As Point() = New Point(0) {}
        Dim outlines As Point()() = New Point(0)() {}
        ' outlines gets room for 10 contours only when they are kept; collectPoints turns on
        ' perimeter storage whenever any result beyond the plain point count is wanted.
        If findOutline Then
            outlines = New Point(9)() {}
        End If
        Dim collectPoints As Boolean = False
        If findMaxLength Or findCentroid Or findBoundingRect Or findOutline Then
            collectPoints = True
        End If
        ' The region is clamped one pixel in from every edge because the tracer reads all eight
        ' neighbours.
        If x0 < 1 Then x0 = 1
        If y0 < 1 Then y0 = 1
        If x1 > width - 2 Then x1 = width - 2
        If y1 > height - 2 Then y1 = height - 2
        ' With findOutline, ClosingForLabelBorder8AndTrace4 first changes bin in place, so the
        ' caller's array is altered.
        If findOutline Then
            ClosingForLabelBorder8AndTrace4(bin, width, x0, y0, x1, y1)
        End If

        Dim isRightEdge As Boolean = False
        Dim count As Integer = 0
        Dim x, y As Integer
        For y = y0 To y1
            x = x0 + 1
            Do
                ' A 1 with 0 on its left starts a trace with searchDir 2; a 1 with 0 on its right
                ' starts one with searchDir 6 and isRightEdge set, so that border is labelled but
                ' not recorded as a blob. Pixels matching neither advance x until x1.
                If bin(y * width + x - 1) = 0 And bin(y * width + x) = 1 Then
                    isRightEdge = False
                    searchDir = 2
                ElseIf bin(y * width + x + 1) = 0 And bin(y * width + x) = 1 Then
                    isRightEdge = True
                    searchDir = 6
                ElseIf x < x1 Then
                    x += 1
                    Continue Do
                End If

                ' Only unlabelled pixels start a trace, so a border already traced is skipped;
                ' labels must be all 0 on entry.
                If x < x1 AndAlso labels(y * width + x) = 0 Then
                    Dim tx As Integer = x
                    Dim ty As Integer = y
                    Dim firstStep As Integer = 1
                    Dim ptCount As Integer = 0
                    Dim stepped As Boolean = False
                    ' searchDir names a neighbour: 0 up-left, 1 left, 2 down-left, 3 down, 4
                    ' down-right, 5 right, 6 up-right, 7 up. A step in direction d sets searchDir
                    ' to (d + 6) mod 8, and a failed test advances it by 1 mod 8. firstStep clears
                    ' on the first move with a downward or rightward part, or when the right test
                    ' fails on the first step, so the loop can end only after leaving the start
                    ' and returning to (x, y).
                    While tx <> x Or ty <> y Or firstStep = 1
                        stepped = False
                        Select Case searchDir
                            Case 0
                                If bin((ty - 1) * width + tx - 1) <> 0 Then
                                    labels((ty - 1) * width + tx - 1) = count + 1
                                    If collectPoints Then
                                        ' perim roughly doubles when full; each entry is the
                                        ' position before the move, so the start pixel is the
                                        ' first point.
                                        If perim.Length <= ptCount Then ReDim Preserve perim(ptCount * 2)
                                        perim(ptCount).X = tx
                                        perim(ptCount).Y = ty
                                    End If
                                    tx -= 1
                                    ty -= 1
                                    searchDir = 6
                                    ptCount += 1
                                    stepped = True
                                End If
                            Case 1
                                If bin(ty * width + tx - 1) <> 0 Then
                                    labels(ty * width + tx - 1) = count + 1
                                    If collectPoints Then
                                        If perim.Length <= ptCount Then ReDim Preserve perim(ptCount * 2)
                                        perim(ptCount).X = tx
                                        perim(ptCount).Y = ty
                                    End If
                                    tx -= 1
                                    searchDir = 7
                                    ptCount += 1
                                    stepped = True
                                End If
                            Case 2
                                If bin((ty + 1) * width + tx - 1) <> 0 Then
                                    labels((ty + 1) * width + tx - 1) = count + 1
                                    If collectPoints Then
                                        If perim.Length <= ptCount Then ReDim Preserve perim(ptCount * 2)
                                        perim(ptCount).X = tx
                                        perim(ptCount).Y = ty
                                    End If
                                    tx -= 1
                                    ty += 1
                                    firstStep = 0
                                    searchDir = 0
                                    ptCount += 1
                                    stepped = True
                                End If
                            Case 3
                                If bin((ty + 1) * width + tx) <> 0 Then
                                    labels((ty + 1) * width + tx) = count + 1
                                    If collectPoints Then
                                        If perim.Length <= ptCount Then ReDim Preserve perim(ptCount * 2)
                                        perim(ptCount).X = tx
                                        perim(ptCount).Y = ty
                                    End If
                                    ty += 1
                                    firstStep = 0
                                    searchDir = 1
                                    ptCount += 1
                                    stepped = True
                                End If
                            Case 4
                                If bin((ty + 1) * width + tx + 1) <> 0 Then
                                    labels((ty + 1) * width + tx + 1) = count + 1
                                    If collectPoints Then
                                        If perim.Length <= ptCount Then ReDim Preserve perim(ptCount * 2)
                                        perim(ptCount).X = tx
                                        perim(ptCount).Y = ty
                                    End If
                                    tx += 1
                                    ty += 1
                                    firstStep = 0
                                    searchDir = 2
                                    ptCount += 1
                                    stepped = True
                                End If
                            Case 5
                                If bin(ty * width + tx + 1) <> 0 Then
                                    labels(ty * width + tx + 1) = count + 1
                                    If collectPoints Then
                                        If perim.Length <= ptCount Then ReDim Preserve perim(ptCount * 2)
                                        perim(ptCount).X = tx
                                        perim(ptCount).Y = ty
                                    End If
                                    tx += 1
                                    firstStep = 0
                                    searchDir = 3
                                    ptCount += 1
                                    stepped = True
                                ElseIf firstStep = 1 Then
                                    firstStep = 0
                                    stepped = True
                                End If
                            Case 6
                                If bin((ty - 1) * width + tx + 1) <> 0 Then
                                    labels((ty - 1) * width + tx + 1) = count + 1
                                    If collectPoints Then
                                        If perim.Length <= ptCount Then ReDim Preserve perim(ptCount * 2)
                                        perim(ptCount).X = tx
                                        perim(ptCount).Y = ty
                                    End If
                                    tx += 1
                                    ty -= 1
                                    searchDir = 4
                                    ptCount += 1
                                    stepped = True
                                End If
                            Case 7
                                If bin((ty - 1) * width + tx) <> 0 Then
                                    labels((ty - 1) * width + tx) = count + 1
                                    If collectPoints Then
                                        If perim.Length <= ptCount Then ReDim Preserve perim(ptCount * 2)
                                        perim(ptCount).X = tx
                                        perim(ptCount).Y = ty
                                    End If
                                    ty -= 1
                                    searchDir = 5
                                    ptCount += 1
                                    stepped = True
                                End If
                        End Select
                        If Not stepped Then
                            searchDir += 1
                            If searchDir > 7 Then searchDir = 0
                        End If
                        ' A trace reaching row or column 1, column width − 2 or row height − 2 is
                        ' abandoned with ptCount 0, so that blob is not recorded, while pixels it
                        ' already labelled keep their labels.
                        If ty >= height - 2 Or tx >= width - 2 Or tx <= 1 Or ty <= 1 Then
                            ptCount = 0
                            Exit While
                        End If
                    End While

                    ' Only left-edge traces with points become blobs. Their rectangle spans the
                    ' perimeter inclusively: points from x 3 to 7 give width 5.
                    If ptCount > 0 And Not isRightEdge Then
                        Dim minX As Integer = perim(0).X
                        Dim maxX As Integer = perim(0).X
                        Dim minY As Integer = perim(0).Y
                        Dim maxY As Integer = perim(0).Y
                        If findOutline Or findBoundingRect Then
                            For s As Integer = 0 To ptCount - 1
                                If minX > perim(s).X Then minX = perim(s).X
                                If maxX < perim(s).X Then maxX = perim(s).X
                                If minY > perim(s).Y Then minY = perim(s).Y
                                If maxY < perim(s).Y Then maxY = perim(s).Y
                            Next
                            If findOutline Then
                                If outlines.Length <= count Then ReDim Preserve outlines(count * 2)
                                outlines(count) = New Point(ptCount - 1) {}
                                Array.Copy(perim, outlines(count), ptCount)
                            End If
                        End If
                        If lengths.Length <= count Then ReDim Preserve lengths(count * 2)
                        If startPts.Length <= count Then ReDim Preserve startPts(count * 2)
                        ' With findMaxLength, lengths holds the longest distance between any two
                        ' perimeter points, rounded (points 3 apart in x and 4 in y give 5), at
                        ' about ptCount² / 2 checks; otherwise it holds the number of perimeter
                        ' points.
                        If findMaxLength Then
                            Dim maxDist As Double = 0.0
                            For p1 As Integer = 0 To ptCount - 2
                                For p2 As Integer = p1 + 1 To ptCount - 1
                                    Dim dist As Double = (perim(p2).X - perim(p1).X) ^ 2 + (perim(p2).Y - perim(p1).Y) ^ 2
                                    If dist > maxDist Then maxDist = dist
                                Next
                            Next
                            lengths(count) = CInt(maxDist ^ 0.5)
                        Else
                            lengths(count) = ptCount
                        End If
                        ' The centroid is the mean of the perimeter points, not of the blob's
                        ' area, rounded by CInt.
                        If findCentroid Then
                            If centroids.Length <= count Then ReDim Preserve centroids(count * 2)
                            Dim sumX As Integer = 0
                            Dim sumY As Integer = 0
                            For p1 As Integer = 0 To ptCount - 1
                                sumX += perim(p1).X
                                sumY += perim(p1).Y
                            Next
                            centroids(count).X = CInt(sumX / ptCount)
                            centroids(count).Y = CInt(sumY / ptCount)
                        End If
                        If findBoundingRect Then
                            If rects.Length <= count Then ReDim Preserve rects(count * 2)
                            rects(count).X = minX
                            rects(count).Y = minY
                            rects(count).Width = maxX - minX + 1
                            rects(count).Height = maxY - minY + 1
                        End If
                        ' startPts keeps the scan position (x, y) where this blob's trace began.
                        startPts(count).X = x
                        startPts(count).Y = y
                        count += 1
                    End If
                End If
                x += 1
                If x >= x1 Then Exit Do
            Loop
        Next

        ' The outline pass runs only with findOutline and fewer than 10 000 blobs. medianLength is
        ' taken from the lengths within blobsizeMIN to blobsizeMAX at index CInt(n / 2) of the
        ' sorted list, so 10, 20, 30, 40 give 30.
        If findOutline And count > 0 And count < 10000 Then
            Dim inRange(count - 1) As Integer
            Dim numInRange As Integer = 0
            Dim k As Integer
            For k = 0 To count - 1
                If lengths(k) >= blobsizeMIN And lengths(k) <= blobsizeMAX Then
                    inRange(numInRange) = lengths(k)
                    numInRange += 1
                End If
            Next
            If numInRange > 0 Then
                ReDim Preserve inRange(numInRange - 1)
                Array.Sort(inRange)
                medianLength = inRange(CInt(inRange.Length / 2))
                Dim gap As Integer = CInt(medianLength / 2)
                Dim splitDone As Boolean
                Dim lastIdx As Integer
                Dim minDist As Double
                Dim cut1, cut2, p1, p2, p2Max As Integer
                Dim dist As Double
                Dim orig As Point()
                Dim chord As Integer
                Do
                    splitDone = False
                    lastIdx = count - 1
                    For k = 0 To lastIdx
                        ' Outlines with more than 1.5 and fewer than 10 times medianLength points
                        ' may be split. For each point p1 the search looks at points at least gap
                        ' = medianLength / 2 further along, and for p1 < gap also stops short of
                        ' the end, so both arcs between p1 and p2 hold more than gap steps. The
                        ' closest such pair, if under gap / 2 apart, marks a pinch.
                        If outlines(k).Length > CInt(medianLength * 1.5) And outlines(k).Length < medianLength * 10 Then
                            minDist = CDbl(medianLength) ^ 2
                            cut1 = -1
                            cut2 = -1
                            For p1 = 0 To outlines(k).Length - 1
                                If p1 < gap Then
                                    p2Max = outlines(k).Length - gap + p1 - 1
                                Else
                                    p2Max = outlines(k).Length - 1
                                End If
                                For p2 = p1 + gap To p2Max
                                    dist = (outlines(k)(p1).X - outlines(k)(p2).X) ^ 2
                                    dist += (outlines(k)(p1).Y - outlines(k)(p2).Y) ^ 2
                                    If minDist > dist Then
                                        minDist = dist
                                        cut1 = p1
                                        cut2 = p2
                                    End If
                                Next
                            Next
                            ' Example: medianLength 40 gives gap 20; if points 10 and 60 of a
                            ' 100-point outline are the closest pair at distance 6, outline k
                            ' keeps points 0–10 and 60–99 (51 points) and a new outline takes
                            ' points 10–60 (51 points). Each length becomes its point count plus
                            ' the rounded chord, 51 + 6 = 57.
                            If cut1 >= 0 And cut2 >= 0 AndAlso minDist ^ 0.5 < gap / 2 Then
                                orig = New Point(outlines(k).Length - 1) {}
                                Array.Copy(outlines(k), orig, outlines(k).Length)
                                ReDim Preserve outlines(k)(cut1 + orig.Length - cut2)
                                Array.Copy(orig, 0, outlines(k), 0, cut1 + 1)
                                Array.Copy(orig, cut2, outlines(k), cut1 + 1, orig.Length - cut2)
                                If outlines.Length <= count Then ReDim Preserve outlines(count * 2)
                                outlines(count) = New Point(cut2 - cut1) {}
                                Array.Copy(orig, cut1, outlines(count), 0, cut2 - cut1 + 1)
                                chord = CInt(((orig(cut2).X - orig(cut1).X) ^ 2 + (orig(cut2).Y - orig(cut1).Y) ^ 2) ^ 0.5)
                                lengths(k) = outlines(k).Length + chord
                                ' Rectangles of split pieces come from FindBoundingBox, whose
                                ' width and height are max − min without the + 1 of the first
                                ' pass, and rects must already hold an entry for blob k.
                                rects(k) = FindBoundingBox(outlines(k))
                                If lengths.Length <= count Then
                                    ReDim Preserve lengths(count * 2)
                                    ReDim Preserve rects(count * 2)
                                End If
                                lengths(count) = outlines(count).Length + chord
                                rects(count) = FindBoundingBox(outlines(count))
                                If startPts.Length <= count Then ReDim Preserve startPts(count * 2)
                                ' The new blob's start point is the cut point both pieces share.
                                startPts(count).X = outlines(k)(cut1).X
                                startPts(count).Y = outlines(k)(cut1).Y
                                count += 1
                                ' Splitting stops once more than 10 000 blobs exist. Otherwise
                                ' passes repeat until one splits nothing; lastIdx is fixed per
                                ' pass, so pieces added during a pass are examined from the next
                                ' pass on.
                                If count > 10000 Then
                                    splitDone = False
                                    Exit For
                                End If
                                splitDone = True
                            End If
                        End If
                    Next
                Loop While splitDone

                ' From here centroids holds widths, not centroids: for each blob X gets its
                ' minimum and Y its maximum cross width, rounded, or −1 for both when its length
                ' is outside blobsizeMIN to blobsizeMAX.
                ReDim Preserve centroids(count - 1)
                Dim minWidths(count - 1) As Double
                Dim maxWidths(count - 1) As Double
                ' Widths compare points at least medianLength / 3 apart along the contour; minSq
                ' starts at gap², so a minimum width never exceeds gap, and maxSq is the longest
                ' chord between such points.
                gap = CInt(medianLength / 3)
                Dim minSq, maxSq As Double
                For k = 0 To count - 1
                    If lengths(k) >= blobsizeMIN And lengths(k) <= blobsizeMAX Then
                        minSq = CDbl(gap) ^ 2
                        maxSq = 0.0
                        For p1 = 0 To outlines(k).Length - 2
                            If p1 < gap Then
                                p2Max = outlines(k).Length - gap + p1 - 1
                            Else
                                p2Max = outlines(k).Length - 1
                            End If
                            For p2 = p1 + gap To p2Max
                                dist = (outlines(k)(p1).X - outlines(k)(p2).X) ^ 2
                                dist += (outlines(k)(p1).Y - outlines(k)(p2).Y) ^ 2
                                If dist < minSq Then minSq = dist
                                If dist > maxSq Then maxSq = dist
                            Next
                        Next
                        minWidths(k) = minSq ^ 0.5
                        maxWidths(k) = maxSq ^ 0.5
                    Else
                        minWidths(k) = -1.0
                        maxWidths(k) = -1.0
                    End If
                Next
                numInRange = 0
                Dim sortedMin(count - 1) As Double
                For k = 0 To count - 1
                    If minWidths(k) >= 0.0 Then
                        sortedMin(numInRange) = minWidths(k)
                        numInRange += 1
                    End If
                Next
                ReDim Preserve sortedMin(numInRange - 1)
                Array.Sort(sortedMin)
                ' typicalSize.Width and Height are the medians of the in-range minimum and maximum
                ' widths, picked at CInt(n / 2) as for medianLength.
                typicalSize.Width = CInt(sortedMin(CInt(numInRange / 2)))
                numInRange = 0
                Dim sortedMax(count - 1) As Double
                For k = 0 To count - 1
                    If maxWidths(k) >= 0.0 Then
                        sortedMax(numInRange) = maxWidths(k)
                        numInRange += 1
                    End If
                Next
                ReDim Preserve sortedMax(numInRange - 1)
                Array.Sort(sortedMax)
                typicalSize.Height = CInt(sortedMax(CInt(numInRange / 2)))
                For k = 0 To count - 1
                    centroids(k).X = CInt(minWidths(k))
                    centroids(k).Y = CInt(maxWidths(k))
                Next
            End If
        End If

        ' Trims the arrays to exactly count entries; with no blobs they become empty.
        ReDim Preserve lengths(count - 1)
        ReDim Preserve startPts(count - 1)
        If findCentroid Then
            ReDim Preserve centroids(count - 1)
        End If
        If findBoundingRect Then
            ReDim Preserve rects(count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Width and Height are max − min, so a single point gives a 0 × 0 rectangle and points at x 3
    ''' and 7 give width 4. The list must hold at least one point.
    ''' </summary>
    Public Shared Function FindBoundingBox(ByVal point As Point()) As Rectangle
        Dim xmin, xmax, ymin, ymax As Integer
        Dim i As Integer
        xmin = point(0).X
        xmax = point(0).X
        ymin = point(0).Y
        ymax = point(0).Y
        For i = 1 To point.Length - 1
            If xmin > point(i).X Then xmin = point(i).X
            If xmax < point(i).X Then xmax = point(i).X
            If ymin > point(i).Y Then ymin = point(i).Y
            If ymax < point(i).Y Then ymax = point(i).Y
        Next
        Return (New Rectangle(xmin, ymin, xmax - xmin, ymax - ymin))
    End Function

    ''' <summary>
    ''' Sets pixels in arrbin (1 = set) so that shapes meeting only at a corner also meet through an
    ''' edge, keeping the border tracer on one contour. Every test reads the unchanged copy tmp, so
    ''' pixels set in this pass trigger nothing further in it. The loops stay one pixel inside the
    ''' region on the left and top and two on the right and bottom, keeping every neighbour index
    ''' valid.
    ''' </summary>
    Public Shared Sub ClosingForLabelBorder8AndTrace4(ByRef arrbin As Byte(), ByVal width_fr As Integer, ByVal x0 As Integer, ByVal y0 As Integer, ByVal x1 As Integer, ByVal y1 As Integer)
        Dim tmp As Byte() = New Byte(arrbin.Length - 1) {}
        Array.Copy(arrbin, tmp, arrbin.Length)
        Dim x, y, indx As Integer
        For y = y0 + 1 To y1 - 1 - 1
            For x = x0 + 1 To x1 - 1 - 1
                indx = y * width_fr + x
                ' Each change starts at a set pixel with a clear right neighbour. If its left is
                ' clear too, the run widens to two pixels; a clear pixel above next to a set pixel
                ' above-right is filled; a clear up-left or down-left corner between a set left
                ' neighbour and a set pixel above or below is filled.
                If tmp(indx) = 1 AndAlso tmp(indx + 1) = 0 Then
                    If tmp(indx - 1) = 0 Then arrbin(indx + 1) = 1
                    If tmp(indx - width_fr) = 0 AndAlso tmp(indx - width_fr + 1) = 1 Then arrbin(indx - width_fr) = 1
                    If tmp(indx - width_fr - 1) = 0 AndAlso tmp(indx - width_fr) = 1 AndAlso tmp(indx - 1) = 1 Then arrbin(indx - width_fr - 1) = 1
                    If tmp(indx + width_fr - 1) = 0 AndAlso tmp(indx + width_fr) = 1 AndAlso tmp(indx - 1) = 1 Then arrbin(indx + width_fr - 1) = 1
                End If
            Next
        Next
    End Sub

    Public Shared Function CutConnectedBlobs(ByVal perimcnt As Integer(), ByVal perimpt As Point(), ByVal centg As Point(), ByVal rects As Rectangle()) As Integer
        Return 0
    End Function
End Class
