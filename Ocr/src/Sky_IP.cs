/*
 * Works on 8-bit grey images held as row-major byte arrays (index y*width+x, 0 black, 255 white)
 * and moves them to and from GDI+ bitmaps. The grey arrays feed the global and local binarizers,
 * whose 0/255 output is what the dilation, erosion and DetectInspArea code tests. DetectInspArea
 * traces the outer border of each black shape into a bounding rectangle, and the DrawRectangle
 * overloads mark such rectangles on a bitmap. The binarize, invert and morphology methods rewrite
 * the array passed in rather than returning a new one, and most public methods first check
 * liclevel.
 */
using System;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using System.Drawing.Imaging;
using System.Windows.Forms;

public class Sky_IP      //System.Drawing.Bitmap画像処理ライブラリ
{

	/// <summary>
	/// DetectInspArea stops once MAX_RECT - 1 shapes are accepted, so at most 999 rectangles come
	/// back.
	/// </summary>
	public const int MAX_RECT = 1000;                     				//ラベリングによって切り出せる矩形の最大数
    public const int LL_FORMAL = 2;

    /// <summary>
    /// Private and assigned only by this initializer, so every guard comparing it with LL_FORMAL
    /// passes; if one did not, the void methods would leave their arrays unchanged and the others
    /// return null or false.
    /// </summary>
    private int liclevel = LL_FORMAL;

    //************************************************************************************
    //*二値化
    //************************************************************************************
    public void Binarize(ref byte[] arrgray8, Size sz, int thresh)     //グレイスケール配列から二値化配列を作成
    {
        if (this.liclevel != LL_FORMAL)
        {
            return;
        }

        int x, y, idx;
        for (y = 0; y < sz.Height; y++)
        {
            for (x = 0; x < sz.Width; x++)
            {
                idx = y * sz.Width + x;
                if (arrgray8[idx] < thresh) arrgray8[idx] = 0; else arrgray8[idx] = 255;
            }
        }
    }

    //************************************************************************************
    //*グレースケール反転
    //************************************************************************************
    public void InvertGray(ref byte[] arrgray8, Size sz)		//グレースケール配列の反転
    {
        if (this.liclevel != LL_FORMAL)
        {
            return;
        }

        int x, y, idx;
        for (y = 0; y < sz.Height; y++)
        {
            for (x = 0; x < sz.Width; x++)
            {
                idx = y * sz.Width + x;
                arrgray8[idx] = (byte)(255 - arrgray8[idx]);
            }
        }
    }

    //************************************************************************************
    //*局所二値化
    //************************************************************************************
    public void Binarize_Local(ref byte[] arrgray8, Size sz, int compdist, int sens, bool profile)	//グレースケール数値と局所コントラストによる二値化
    {
        if (this.liclevel != LL_FORMAL)
        {
            return;
        }

        // Every test reads this untouched copy, so pixels already rewritten to 0 or 255 in this
        // pass do not sway their neighbours' results.
        byte[] src8 = new byte[arrgray8.Length];	    											//入力グレースケール配列はそのままにして、コピーを用意
        Array.Copy(arrgray8, src8, arrgray8.Length);

        if (!profile)
        {
            int x, y, idx;					    												//コスト削減のため、予め個別に変数宣言しておく
            int l1, r1, u1, d1, lu, ru, dl, dr;					        						//座標計算は個別にしておく


            // Index offsets to the pixels exactly compdist away along both axes and at the four
            // diagonal corners; with width 100 and compdist 3, u1 is -300 and dr is 303.
            u1 = -sz.Width * compdist; d1 = sz.Width * compdist; l1 = -compdist; r1 = compdist;
            lu = -sz.Width * compdist - compdist; ru = -sz.Width * compdist + compdist;
            dl = sz.Width * compdist - compdist; dr = sz.Width * compdist + compdist;

            try
            {
                // Only pixels at least compdist from every edge are tested, which keeps all
                // offsets inside the array; the border band keeps its original grey values instead
                // of 0 or 255.
                for (y = compdist; y < sz.Height - compdist; y++)
                {
                    for (x = compdist; x < sz.Width - compdist; x++)
                    {
                        idx = y * sz.Width + x;

                        // A pixel turns black when, along the vertical, horizontal or either
                        // diagonal axis, both opposite probes are more than sens brighter than it,
                        // i.e. it lies in a dark valley. With sens 20, a centre of 50 with 100
                        // above and 90 below gives differences 50 and 40, both above 20, so it
                        // becomes 0. Byte operands are promoted to int, so negative differences do
                        // not wrap.
                        if (src8[idx + u1] - src8[idx] > sens && src8[idx + d1] - src8[idx] > sens || src8[idx + l1] - src8[idx] > sens && src8[idx + r1] - src8[idx] > sens || src8[idx + lu] - src8[idx] > sens && src8[idx + dr] - src8[idx] > sens || src8[idx + ru] - src8[idx] > sens && src8[idx + dl] - src8[idx] > sens)
                        {
                            arrgray8[idx] = 0;
                        }
                        else
                        {
                            arrgray8[idx] = 255;
                        }
                    }
                }
            }
            catch {}
        }
        else
        {
            int i;

            // l0 holds the horizontal offsets -compdist to -1 and r0 their mirror compdist to 1;
            // u0 and d0 are the same distances in whole rows. With compdist 3, l0 is {-3,-2,-1}
            // and r0 is {3,2,1}.
            int[] l0 = new int[compdist];
            int[] r0 = new int[compdist];
            int[] u0 = new int[compdist];
            int[] d0 = new int[compdist];

            for (i = 0; i < compdist; i++)
            {
                l0[i] = -compdist + i;
                r0[i] = -l0[i];
                u0[i] = sz.Width * l0[i];
                d0[i] = -u0[i];
            }

            // Diagonal offsets built from the i-th vertical and horizontal steps: l1 up-left, r1
            // down-right, u1 up-right and d1 down-left.
            int[] l1 = new int[compdist];
            int[] r1 = new int[compdist];
            int[] u1 = new int[compdist];
            int[] d1 = new int[compdist];

            for (i = 0; i < compdist; i++)
            {
                l1[i] = u0[i] + l0[i];
                r1[i] = d0[i] + r0[i];
                u1[i] = u0[i] + r0[i];
                d1[i] = d0[i] + l0[i];
            }

            for (int y = compdist; y < sz.Height - compdist; y++)
            {
                for (int x = compdist; x < sz.Width - compdist; x++)
                {
                    int idx = y * sz.Width + x;

                    // Each loop scans one side for any pixel within compdist that is more than
                    // sens brighter, leaving i below compdist when it finds one. The right side is
                    // scanned only after a hit on the left, so i < compdist after both means a
                    // bright pixel on each side of that axis and the later axes are skipped.
                    // Unlike the other path, every distance from 1 to compdist counts, not just
                    // compdist itself.
                    for (i = 0; i < compdist; i++)
                    {
                        if (src8[idx + l0[i]] - src8[idx] > sens)
                        {
                            break;
                        }
                    }

                    if (i < compdist)
                    {
                        for (i = 0; i < compdist; i++)
                        {
                            if (src8[idx + r0[i]] - src8[idx] > sens)
                            {
                                break;
                            }
                        }
                    }

                    // Reached when the horizontal pair failed (a side with no hit leaves i ==
                    // compdist); the same two-sided test then moves to the vertical axis and,
                    // failing that, the two diagonals.
                    if (i == compdist)
                    {
                        for (i = 0; i < compdist; i++)
                        {
                            if (src8[idx + u0[i]] - src8[idx] > sens)
                            {
                                break;
                            }
                        }

                        if (i < compdist)
                        {
                            for (i = 0; i < compdist; i++)
                            {
                                if (src8[idx + d0[i]] - src8[idx] > sens)
                                {
                                    break;
                                }
                            }
                        }

                        if (i == compdist)
                        {
                            for (i = 0; i < compdist; i++)
                            {
                                if (src8[idx + l1[i]] - src8[idx] > sens)
                                {
                                    break;
                                }
                            }

                            if (i < compdist)
                            {
                                for (i = 0; i < compdist; i++)
                                {
                                    if (src8[idx + r1[i]] - src8[idx] > sens)
                                    {
                                        break;
                                    }
                                }
                            }

                            if (i == compdist)
                            {
                                for (i = 0; i < compdist; i++)
                                {
                                    if (src8[idx + u1[i]] - src8[idx] > sens)
                                    {
                                        break;
                                    }
                                }

                                if (i < compdist)
                                {
                                    for (i = 0; i < compdist; i++)
                                    {
                                        if (src8[idx + d1[i]] - src8[idx] > sens)
                                        {
                                            break;
                                        }
                                    }
                                }
                            }
                        }
                    }

                    // i == compdist means no axis had bright pixels on both sides, so the pixel is
                    // background. With compdist 0 every scan is empty and the whole array becomes
                    // 255.
                    if (i == compdist)
                    {
                        arrgray8[idx] = 255;
                    }
                    else
                    {
                        arrgray8[idx] = 0;
                    }
                }
            }
        }
    }

    //一つの画素の上下左右に隣接する画素が255の時に、この画素を1回だけ8近傍追跡
    private void ClosingForLabelBorder8AndTrace4(ref byte[] arrbin, Size sz)
    {
        // Works from a copy so that only the original pattern drives this single pass. For each
        // black pixel whose right neighbour is white it blackens the right neighbour when the left
        // is also white, widening one-pixel strokes to two; the pixel above when it is white but
        // the upper-right is black, turning a corner contact into a shared edge; and the
        // upper-left or lower-left when white while the pixels above and to the left are black.
        // The outermost rows and columns are never tested.
        int x, y, idx;
        byte[] arrcopy = new byte[arrbin.Length];    
        Array.Copy(arrbin, arrcopy, arrbin.Length);

        for (y = 1; y < sz.Height - 1; y++)
        {
            for (x = 1; x < sz.Width - 1; x++)
            {
                idx = y * sz.Width + x;
                if (arrcopy[idx] == 0 && arrcopy[idx + 1] == 255)//自分が黒で右が白の時
                {
                    if (arrcopy[idx - 1] == 255)//左が白
                        arrbin[idx + 1] = 0;
                    if (arrcopy[idx - sz.Width] == 255 && arrcopy[idx - sz.Width + 1] == 0)//上が白で右上が黒
                        arrbin[idx - sz.Width] = 0;
                    if (arrcopy[idx - sz.Width - 1] == 255 && arrcopy[idx - sz.Width] == 0 && arrcopy[idx - 1] == 0)//左上が白で上が黒で、左が黒 
                        arrbin[idx - sz.Width - 1] = 0;
                    if (arrcopy[idx + sz.Width - 1] == 255 && arrcopy[idx - sz.Width] == 0 && arrcopy[idx - 1] == 0)//左下が白で上が黒で、左が黒 
                        arrbin[idx + sz.Width - 1] = 0;
                }
            }
        }
    }


    //********************************************************************
    //矩形ラベリング関数 ラベリング検査領域配列rect[]を返却
    //********************************************************************
    public Rectangle[] DetectInspArea(Size sz, byte[] arrbinplane, ref int[] boundlen)	//フレームを疎離して二値配列から矩形を取得、矩形と矩形の枠の長さを返却
    {
        if (this.liclevel != LL_FORMAL)
        {
            return null;
        }

        // Runs before tracing so the border walker meets the thickened strokes. Because the same
        // array object is passed on, the caller's arrbinplane is rewritten too, even though
        // DetectInspArea does not take it by ref.
        ClosingForLabelBorder8AndTrace4(ref arrbinplane, sz);

        //ラベリングの領域配列			
        int x, y, idx;	//ループ変数
        int boundarylength = 0;
        // Marks only border pixels already visited by LabelBorder8 (value 1), so a pixel on a
        // traced outline never starts another trace; pixels marked by a rejected trace stay
        // marked.
        int[] arrlblplane = new int[sz.Width * sz.Height];
        Rectangle[] arrrect = new Rectangle[MAX_RECT];
        // boundlen is replaced by a new array on the caller's side and ends up parallel to the
        // returned rectangles, boundlen[k] being the border length of rectangle k. When the
        // liclevel guard returns null it is left unchanged.
        boundlen = new int[MAX_RECT];

        Array.Clear(arrlblplane, 0, arrlblplane.Length);

        //初期化
        int label = 0;			//次に設定するラベル番号
        bool isfull = false;    //矩形の最大数に到達した

        for (y = 1; y < sz.Height - 1; y++)
        {
            for (x = 1; x < sz.Width - 1; x++)
            {
                idx = y * sz.Width + x;
                // A black pixel with white on its left is the left edge of a shape, where an outer
                // trace begins; interior pixels, black on both sides, start nothing.
                if (arrbinplane[idx] == 0 && arrlblplane[idx] == 0)
                {
                    //ラベルがまだ付いていない黒画素では、記録があるか確認する

                    if (arrbinplane[idx - 1] == 255)//隣画素：左
                    {
                        //初登場の左境界線
                        if (label >= (MAX_RECT - 1))
                        {
                            // At label 999 the scan stops, keeping one slot of the MAX_RECT arrays
                            // spare; the break leaves only the column loop, and isfull ends the
                            // row loop.
                            isfull = true;
                            break;
                        } 
                        // Code 7 makes the first probe the lower-left neighbour (x-1, y+1). Only
                        // accepted traces advance label, so a rejected one leaves its slot to be
                        // reused.
                        int code = 7;                                                               // 出発地点
                        if (LabelBorder8(sz, x, y, code, label, arrbinplane, arrlblplane, ref arrrect[label], ref boundlen[label]))
                        {
                            label++;
                        }
                    }
                    else if (arrbinplane[idx + 1] == 255)//隣画素：右
                    {
                        //一見したばかりの右境界線
                        int code = 3;                                                               // 出発地点
                        // The rectangle and length from a right-edge trace go to the unclaimed
                        // slot arrrect[label] and a scratch variable; a later accepted left trace
                        // overwrites that slot or the final resize drops it, so this branch's
                        // lasting effect is marking its border pixels in arrlblplane. Code 3 makes
                        // the first probe the upper-right neighbour.
                        LabelBorder8(sz, x, y, code, label, arrbinplane, arrlblplane, ref arrrect[label], ref boundarylength);
                    }
                }
            }

            if (isfull)
            {
                break;
            }
        }

        // 矩形配列をリサイズ
        Array.Resize(ref arrrect, label);
        // Both arrays are trimmed to label entries, so an image with no accepted shapes yields an
        // empty array rather than null.
        Array.Resize(ref boundlen, label);
        
        // 矩形のサイズを4の倍数になるように拡張（RGB対応のため）
        for (x = 0; x < arrrect.Length; x++)
        {
            // Only widths are padded; heights stay as traced.
            ResizeRect_MultipleOf4(ref arrrect[x]);
        }

        return arrrect;
    }

    // 矩形のサイズを4の倍数になるような矩形のサイズに変更（パディング付き）（RGB対応のため）
    private void ResizeRect_MultipleOf4(ref Rectangle rect)
    {
        // Width 13 (remainder 1) becomes X-1 and 16, width 14 becomes X-1 and 16, width 15 keeps X
        // and becomes 16. Traced rectangles start at x 9 or more because LabelBorder8 rejects
        // probes below x 10, so the shift left keeps X non-negative.
        int remain = rect.Width % 4;

        if (remain == 0) return;
        else if (remain == 1)
        {
            rect.X -= 1;
            rect.Width += 3;    // 幅に "3" 加える
        }
        else if (remain == 2)
        {
            rect.X -= 1;
            rect.Width += 2;    // 幅に "2" 加える
        }
        else
        {
            rect.Width += 1;    // 右側に "1" 加える
        }
    }

    //*********************************************************************
    //検査領域を返却
    //*********************************************************************
    //1点から左右境界を辿って矩形を得る
    private bool LabelBorder8(Size sz, int i, int j, int code, int label, byte[] binplane, int[] arrlblplane, ref Rectangle tgtrect, ref int boundarylength)
    {
        if (this.liclevel != LL_FORMAL)
        {
            return false;
        }

        int x, y;							// 走査開始点（x, y）
        int x0, y0;							// 走査点座標の退避用変数
        int x1, y1;							// 現在の走査点

        // Margin in pixels: any probe with x below mg or above Width - mg, or likewise in y,
        // rejects the whole shape, which also keeps every neighbour index inside the array.
        int mg = 10;
        // The bounds start inverted so the first black border pixel sets all four.
        int max_x = 0, max_y = 0, min_x = sz.Width, min_y = sz.Height;

        x = i; x1 = i;			// 走査開始点
        y = j; y1 = j;
        // (0,0) never equals a start point from DetectInspArea, whose x is at least 1, so the loop
        // runs at least once; it ends when a probe lands back on the start pixel.
        x0 = 0; y0 = 0;
        int cnt = 0;
        boundarylength = 0;

        while (x0 != x || y0 != y)
        {
            // code names which neighbour of the current border pixel (x1, y1) to probe: 0 below, 1
            // below-right, 2 right, 3 above-right, 4 above, 5 above-left, 6 left, 7 below-left. A
            // white probe moves on to code+1 (mod 8); a black probe becomes the new current pixel
            // and the search restarts at code-2 (mod 8), so a black pixel found at 2 (right)
            // continues from 0 (below) of that pixel.
            switch (code)
            {
                case 0:
                    x0 = x1; y0 = y1 + 1;
                    if (binplane[y0 * sz.Width + x0] == 0) code = 6; // 黒
                    else code = 1; // 白
                    break;
                case 1:
                    x0 = x1 + 1; y0 = y1 + 1;
                    if (binplane[y0 * sz.Width + x0] == 0) code = 7; // 黒
                    else code = 2; // 白
                    break;
                case 2:
                    x0 = x1 + 1; y0 = y1;
                    if (binplane[y0 * sz.Width + x0] == 0) code = 0; // 黒
                    else code = 3; // 白
                    break;

                case 3:
                    x0 = x1 + 1; y0 = y1 - 1;
                    if (binplane[y0 * sz.Width + x0] == 0) code = 1; // 黒
                    else code = 4; // 白
                    break;
                case 4:
                    x0 = x1; y0 = y1 - 1;
                    if (binplane[y0 * sz.Width + x0] == 0) code = 2; // 黒
                    else code = 5; // 白
                    break;
                case 5:
                    x0 = x1 - 1; y0 = y1 - 1;
                    if (binplane[y0 * sz.Width + x0] == 0) code = 3; // 黒
                    else code = 6; // 白
                    break;
                case 6:
                    x0 = x1 - 1; y0 = y1;
                    if (binplane[y0 * sz.Width + x0] == 0) code = 4; // 黒
                    else code = 7; // 白
                    break;
                case 7:
                    x0 = x1 - 1; y0 = y1 + 1;
                    if (binplane[y0 * sz.Width + x0] == 0) code = 5; // 黒
                    else code = 0; // 白
                    break;
            }

            cnt++;
            //落ちてくるケースの時はtgtrectに値を入れずに終了
            if (x0 < mg || x0 > sz.Width - mg || y0 < mg || y0 > sz.Height - mg)
            {
                return false;
            }

            if (binplane[y0 * sz.Width + x0] == 0)
            {
                arrlblplane[y0 * sz.Width + x0] = 1;
                //最小座標、最大座標を記録
                if (x0 < min_x + 1) min_x = x0 - 1;
                if (x0 > max_x - 1) max_x = x0 + 1;
                if (y0 < min_y + 1) min_y = y0 - 1;
                if (y0 > max_y - 1) max_y = y0 + 1;

                x1 = x0; y1 = y0;	//次の走査開始点を更新
                cnt = 0;		//黒点ならカウンタをクリア

                boundarylength++;	//境界要素点 +1
            }
            else if (cnt >= 8)
            {	//白が8回続いたら打ち止め
                return false;
            }
        }	//ループバック

        // Border pixels spanning x 20 to 30 give min_x 19 and max_x 31, so X is 19 and Width 12.
        tgtrect.X = min_x;
        tgtrect.Y = min_y;
        // Width and height are max - min. They include the padding but not the closing pixel.
        tgtrect.Width = max_x - min_x;
        tgtrect.Height = max_y - min_y;

        return true;
    }

    //************************************************************************************
    //*Bitmapオブジェクト⇒グレースケール配列
    //************************************************************************************

    public byte[] Bmp8ToByteArray8(Bitmap bmp8)			// ８ビットビットマップオブジェクト⇒グレースケール配列
    {
        if (this.liclevel != LL_FORMAL)
        {
            return null;
        }

        BitmapData bmpdata8 = null;
        // The copy below reads each row at its stride offset and skips any row padding.
        bmpdata8 = bmp8.LockBits(new Rectangle(0, 0, bmp8.Width, bmp8.Height), ImageLockMode.ReadOnly, bmp8.PixelFormat);

        // The result is packed, Width bytes per row, matching the y*width+x indexing of the other
        // methods; the bitmap must use one byte per pixel, since only Width bytes are taken from
        // each row.
        byte[] bytearr8 = new byte[bmp8.Width * bmp8.Height];

        IntPtr ptr8 = bmpdata8.Scan0;

        for (int y = 0; y < bmp8.Height; y++)
        {
            // The row address is formed in 64-bit arithmetic so a large y*Stride does not
            // overflow.
            Marshal.Copy(new IntPtr(ptr8.ToInt64() + (long)y * bmpdata8.Stride), bytearr8, y * bmp8.Width, bmp8.Width);
        }
        bmp8.UnlockBits(bmpdata8);

        return bytearr8;
    }

    /// <summary>
    /// Only the green channel is kept as grey, with no weighting of the colour channels. The copy
    /// reads each row at its stride offset and skips any stride padding.
    /// </summary>
    public byte[] Bmp24ToByteArray8(Bitmap bmp24)			//２４ビットビットマップオブジェクト⇒８ビットグレースケール配列
    {
        if (this.liclevel != LL_FORMAL)
        {
            return null;
        }

        BitmapData bmpdata24 = null;
        bmpdata24 = bmp24.LockBits(new Rectangle(0, 0, bmp24.Width, bmp24.Height), ImageLockMode.ReadOnly, bmp24.PixelFormat);

        byte[] bytearr24 = new byte[bmp24.Width * bmp24.Height * 3];

        IntPtr ptr24 = bmpdata24.Scan0;

        for (int y = 0; y < bmp24.Height; y++)
        {
            Marshal.Copy(new IntPtr(ptr24.ToInt64() + (long)y * bmpdata24.Stride), bytearr24, y * bmp24.Width * 3, bmp24.Width * 3);
        }
        bmp24.UnlockBits(bmpdata24);

        //G成分のみ取り出し
        byte[] bytearr8 = new byte[bmp24.Width * bmp24.Height];
        for (int i = 0; i < bytearr8.Length; i++)
        {
            // Format24bppRgb stores each pixel as B, G, R, so offset 1 of each triple is green.
            bytearr8[i] = bytearr24[i * 3 + 1];
        }

        return bytearr8;
    }

    public byte[] Bmp32ToByteArray8(Bitmap bmp32)			//３２ビットビットマップオブジェクト⇒８ビットグレースケール配列
    {
        if (this.liclevel != LL_FORMAL)
        {
            return null;
        }

        BitmapData bmpdata32 = null;
        bmpdata32 = bmp32.LockBits(new Rectangle(0, 0, bmp32.Width, bmp32.Height), ImageLockMode.ReadOnly, bmp32.PixelFormat);

        // A single copy of Width*Height*4 bytes is used; with 4 bytes per pixel each row already
        // ends on a 4-byte boundary, so no row padding is expected.
        byte[] bytearr32 = new byte[bmp32.Width * bmp32.Height * 4];

        IntPtr ptr32 = bmpdata32.Scan0;

        Marshal.Copy(ptr32, bytearr32, 0, bytearr32.Length);
        bmp32.UnlockBits(bmpdata32);

        //G成分のみ取り出し
        byte[] bytearr8 = new byte[bmp32.Width * bmp32.Height];
        for (int i = 0; i < bytearr8.Length; i++)
        {
            // Each pixel is stored as B, G, R, A, so offset 1 is green and alpha is dropped.
            bytearr8[i] = bytearr32[i * 4 + 1];
        }

        return bytearr8;
    }

    //************************************************************************************
    //*Bitmapオブジェクト⇒２４ビット配列
    //************************************************************************************
    public byte[] Bmp24ToByteArray24(Bitmap bmp24)			//２４ビットビットマップオブジェクト⇒２４ビットバイト配列
    {
        if (this.liclevel != LL_FORMAL)
        {
            return null;
        }

        BitmapData bmpdata24 = null;
        bmpdata24 = bmp24.LockBits(new Rectangle(0, 0, bmp24.Width, bmp24.Height), ImageLockMode.ReadOnly, bmp24.PixelFormat);

        // Returns packed B, G, R triples, Width*3 bytes per row, with the stride padding removed;
        // ByteArray24ToBmp24 takes this layout back.
        byte[] bytearr24 = new byte[bmp24.Width * bmp24.Height * 3];

        IntPtr ptr24 = bmpdata24.Scan0;

        for (int y = 0; y < bmp24.Height; y++)
        {
            Marshal.Copy(new IntPtr(ptr24.ToInt64() + (long)y * bmpdata24.Stride), bytearr24, y * bmp24.Width * 3, bmp24.Width * 3);
        }
        bmp24.UnlockBits(bmpdata24);

        return bytearr24;
    }

    //*************************************************************************
    //＊グレースケール配列からビットマップオブジェクト作成
    //*************************************************************************
    public Bitmap ByteArray8ToBmp24(byte[] bytearr8, int w, int h)			//グレースケール配列⇒２４ビットビットマップオブジェクト
    {
        if (this.liclevel != LL_FORMAL)
        {
            return null;
        }

        // The grey value is repeated into B, G and R. The copy into the bitmap writes each row at
        // its stride offset.
        byte[] bytearr24 = new byte[bytearr8.Length * 3];
        int i;
        for (i = 0; i < bytearr8.Length; i++)
        {
            bytearr24[i * 3] = bytearr8[i];
            bytearr24[i * 3 + 1] = bytearr8[i];
            bytearr24[i * 3 + 2] = bytearr8[i];
        }

        // bytearr8 must hold at least w*h bytes, or the row copies read past the end of the
        // expanded array.
        Bitmap bmp24 = new Bitmap(w, h, PixelFormat.Format24bppRgb);
        BitmapData bmpdata24 = null;
        bmpdata24 = bmp24.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, bmp24.PixelFormat);

        IntPtr ptr24 = bmpdata24.Scan0;

        for (int y = 0; y < h; y++)
        {
            Marshal.Copy(bytearr24, y * w * 3, new IntPtr(ptr24.ToInt64() + (long)y * bmpdata24.Stride), w * 3);
        }
        bmp24.UnlockBits(bmpdata24);

        return bmp24;
    }

    //*************************************************************************
    //＊24ビット配列からビットマップオブジェクト作成
    //*************************************************************************
    public Bitmap ByteArray24ToBmp24(byte[] bytearr24, int w, int h)			//24ビット配列⇒２４ビットビットマップオブジェクト
    {
        if (this.liclevel != LL_FORMAL)
        {
            return null;
        }

        //ビットマップオブジェクト作成
        Bitmap bmp24 = new Bitmap(w, h, PixelFormat.Format24bppRgb);
        BitmapData bmpdata24 = null;
        bmpdata24 = bmp24.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, bmp24.PixelFormat);

        IntPtr ptr24 = bmpdata24.Scan0;

        //ビットマップ保存用配列に転送
        for (int y = 0; y < h; y++)
        {
            Marshal.Copy(bytearr24, y * w * 3, new IntPtr(ptr24.ToInt64() + (long)y * bmpdata24.Stride), w * 3);
        }
        bmp24.UnlockBits(bmpdata24);

        return bmp24;
    }

    public Bitmap ByteArray8ToBmp8(byte[] bytearr8, int w, int h)			//グレースケール配列⇒８ビットビットマップオブジェクト
    {
        if (this.liclevel != LL_FORMAL)
        {
            return null;
        }

        // An indexed bitmap's pixel bytes are palette positions, so the palette is rewritten to
        // 256 greys (entry i is RGB i,i,i) for each byte to show as that grey level. The palette
        // is read, edited and assigned back because GDI+ hands out a copy whose edits only take
        // effect on assignment.
        Bitmap bmp8 = new Bitmap(w, h, PixelFormat.Format8bppIndexed);

        //パレット初期化
        ColorPalette pal = bmp8.Palette;
        for (int i = 0; i <= 0xff; i++)
        {
            pal.Entries[i] = Color.FromArgb(i, i, i);
        }
        bmp8.Palette = pal;

        //８ビットビットマップ作成
        BitmapData bmpdata8 = null;
        bmpdata8 = bmp8.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, bmp8.PixelFormat);

        IntPtr ptr8 = bmpdata8.Scan0;

        for (int y = 0; y < h; y++)
        {
            Marshal.Copy(bytearr8, y * w, new IntPtr(ptr8.ToInt64() + (long)y * bmpdata8.Stride), w);
        }
        bmp8.UnlockBits(bmpdata8);

        return bmp8;
    }

    //*****************************************************************
    //グレースケール画像保存
    //*****************************************************************
    public void SaveBmp8_WO_GDIGenErr(string fname, Bitmap bitmap8)
    {
        // GDI+ ジェネリックエラー回避ルーチン
        //１度生成されたBitmapオブジェクト保存時に発生するジェネリック例外を回避
        Bitmap tmpbmp8;
        // Works only on 8-bit indexed input, since the round trip goes through Bmp8ToByteArray8;
        // the file is written from the new grey-palette bitmap, not from bitmap8.
        byte[] tmpbytearr8 = Bmp8ToByteArray8(bitmap8);
        tmpbmp8 = ByteArray8ToBmp8(tmpbytearr8, bitmap8.Width, bitmap8.Height);

        tmpbmp8.Save(fname);
    }

    //*****************************************************************
    //カラー画像保存
    //*****************************************************************
    public void SaveBmp24_WO_GDIGenErr(string fname, Bitmap bitmap24)
    {
        // Saves the given bitmap directly, without the round trip used for 8-bit images.
        bitmap24.Save(fname);
    }

    //**********************************************************************
    //イメージのオーバーレイ（上書き）
    //**********************************************************************
    public Bitmap OverlayBitmap(Bitmap basebmp, Bitmap overlaybmp, Point p)
    {
        if (this.liclevel != LL_FORMAL)
        {
            return null;
        }

        // Draws into basebmp itself and returns that same object; p is where the overlay's
        // top-left corner lands.
        Graphics basegr = Graphics.FromImage(basebmp);
        basegr.DrawImage(overlaybmp, p);
        return basebmp;
    }

    //******************************************************************
    //Bitmapのコピー
    //******************************************************************
    public Bitmap CloneBitmap(Bitmap srcbmp)
    {
        if (this.liclevel != LL_FORMAL)
        {
            return null;
        }

        //byte[]配列を経由せず、直接Cloneメソッドを使用する
        return (Bitmap)srcbmp.Clone();
    }

    //*******************************************************************
    //欠陥を拡張する膨張演算
    //*******************************************************************
    public void DilationHV(ref byte[] arrbinrect, int w, int h, int times)
    {
        if (this.liclevel != LL_FORMAL)
        {
            return;
        }

        // Black (0) grows: a pixel turns black if any of its 8 neighbours was black before this
        // pass. Copying the array first limits growth to one pixel per pass, so a lone black pixel
        // becomes a 3x3 block after one pass and 5x5 after two. The outermost rows and columns
        // never change, and times 0 leaves the array as it was.
        byte[] arrtmp = new byte[arrbinrect.Length];

        for (int n = 0; n < times; n++)
        {
            Array.Copy(arrbinrect, arrtmp, arrbinrect.Length);
            for (int j = 1; j < h - 1; j++)
            {
                for (int i = 1; i < w - 1; i++)
                {
                    int idx = j * w + i;

                    if (arrtmp[idx - w] == 0 || arrtmp[idx + w] == 0 || arrtmp[idx - 1] == 0 || arrtmp[idx + 1] == 0 || arrtmp[idx - w - 1] == 0 || arrtmp[idx - w + 1] == 0 || arrtmp[idx + w - 1] == 0 || arrtmp[idx + w + 1] == 0)
                    {
                        arrbinrect[idx] = 0;
                    }
                }
            }
        }
    }
    //画像の横幅を伸ばす膨張
    public void DilationH(ref byte[] arrbinrect, int w, int h, int times)
    {
        if (this.liclevel != LL_FORMAL)
        {
            return;
        }


        // Only left and right neighbours count, so each pass widens every horizontal black run by
        // one pixel at each end: a 3-pixel stroke becomes 5 wide.
        byte[] arrtmp = new byte[arrbinrect.Length];

        for (int n = 0; n < times; n++)
        {
            Array.Copy(arrbinrect, arrtmp, arrbinrect.Length);
            for (int j = 1; j < h - 1; j++)
            {
                for (int i = 1; i < w - 1; i++)
                {
                    int idx = j * w + i;

                    if (arrtmp[idx - 1] == 0 || arrtmp[idx + 1] == 0)
                    {
                        arrbinrect[idx] = 0;
                    }
                }
            }
        }
    }
    //画像の縦幅を伸ばす膨張
    public void DilationV(ref byte[] arrbinrect, int w, int h, int times)
    {
        if (this.liclevel != LL_FORMAL)
        {
            return;
        }

        // Same as DilationH along columns: each pass adds one black pixel above and below every
        // vertical run.
        byte[] arrtmp = new byte[arrbinrect.Length];

        for (int n = 0; n < times; n++)
        {
            Array.Copy(arrbinrect, arrtmp, arrbinrect.Length);
            for (int j = 1; j < h - 1; j++)
            {
                for (int i = 1; i < w - 1; i++)
                {
                    int idx = j * w + i;
  
                    if (arrtmp[idx - w] == 0 || arrtmp[idx + w] == 0)
                    {
                        arrbinrect[idx] = 0;
                    }
                }
            }
        }
    }

    //画素を削る収縮演算
    //画像の横幅を縮める収縮
    public void ErosionH(ref byte[] arrbinrect, int w, int h, int times)
    {
        if (this.liclevel != LL_FORMAL)
        {
            return;
        }


        // The reverse of DilationH: a pixel turns white if its left or right neighbour was white,
        // so each pass trims one pixel from both ends of every horizontal black run. A run of 3
        // shrinks to 1, and runs of 1 or 2 vanish after one pass.
        byte[] arrtmp = new byte[arrbinrect.Length];

        for (int n = 0; n < times; n++)
        {
            Array.Copy(arrbinrect, arrtmp, arrbinrect.Length);
            for (int j = 1; j < h - 1; j++)
            {
                for (int i = 1; i < w - 1; i++)
                {
                    int idx = j * w + i;

                    if (arrtmp[idx - 1] == 255 || arrtmp[idx + 1] == 255)
                    {
                        arrbinrect[idx] = 255;
                    }
                }
            }
        }
    }
    //画像の縦幅を縮める収縮
    public void ErosionV(ref byte[] arrbinrect, int w, int h, int times)
    {
        if (this.liclevel != LL_FORMAL)
        {
            return;
        }


        // Trims one pixel from the top and bottom of every vertical black run per pass, with the
        // outer rows and columns left as they were.
        byte[] arrtmp = new byte[arrbinrect.Length];

        for (int n = 0; n < times; n++)
        {
            Array.Copy(arrbinrect, arrtmp, arrbinrect.Length);
            for (int j = 1; j < h - 1; j++)
            {
                for (int i = 1; i < w - 1; i++)
                {
                    int idx = j * w + i;

                    if (arrtmp[idx - w] == 255 || arrtmp[idx + w] == 255)
                    {
                        arrbinrect[idx] = 255;
                    }
                }
            }
        }
    }

    public Bitmap DrawRectangle(Bitmap tgtbmp, int left, int top, int width, int height, Color pencolor, int penwidth, int padding)
    {
        Graphics gr = Graphics.FromImage(tgtbmp);
        // The outline sits padding pixels outside the given box on every side: left 10, width 20
        // and padding 2 draw from x 8 with width 24.
        gr.DrawRectangle(Pens.Blue, left - padding, top - padding, width + padding * 2, height + padding * 2);
        gr.Dispose();

        return tgtbmp;
    }
    public Bitmap DrawRectangle(Bitmap tgtbmp, Rectangle rect, Color pencolor, int penwidth, int padding)
    {
        // Same outward padding as the overload above, drawn with a pen of pencolor and penwidth.
        Pen pn = new Pen(pencolor, penwidth);
        Graphics gr = Graphics.FromImage(tgtbmp);
        gr.DrawRectangle(pn, rect.Left - padding, rect.Top - padding, rect.Width + padding * 2, rect.Height + padding * 2);
        gr.Dispose();

        return tgtbmp;
    }

    public Bitmap DrawRectangle(Bitmap bmp, Rectangle rect, Color drawcolor, int drawwidth, string dispstr, int fontsize)
    {
        Graphics gr = Graphics.FromImage(bmp);
        Pen pn = new Pen(drawcolor, drawwidth);
        gr.DrawRectangle(pn, rect);

        Font fnt = new Font("MS UI Gothic", fontsize);  // MS UI Gothicで文字列表示
        SolidBrush brs = new SolidBrush(drawcolor);     // 文字の色

        // The label's top is placed one font height above rect.Y so it sits just over the box;
        // near the top of the image it falls partly outside the bitmap and is clipped.
        gr.DrawString(dispstr, fnt, brs, rect.X, rect.Y - fnt.Height);

        brs.Dispose();
        fnt.Dispose();
        gr.Dispose();

        return bmp;
    }

    public Bitmap DrawRectangle(Bitmap bmp, Rectangle rect, Color drawcolor, int drawwidth, string dispstr, string dispstr_center, int fontsize)
    {
        // Besides the label above the box, a second string is centred vertically, (Height - font
        // height) / 2 below the top, and starts 5 pixels left of the horizontal centre; with
        // rect.Y 100, Height 40 and a font height of 12 it is drawn at y 114.
        Graphics gr = Graphics.FromImage(bmp);
        Pen pn = new Pen(drawcolor, drawwidth);
        gr.DrawRectangle(pn, rect);

        Font fnt = new Font("MS UI Gothic", fontsize);  // MS UI Gothicで文字列表示
        SolidBrush brs = new SolidBrush(drawcolor);     // 文字の色

        // 矩形の上部に表示
        gr.DrawString(dispstr, fnt, brs, rect.X, rect.Y - fnt.Height);
        // 矩形の中部に表示
        gr.DrawString(dispstr_center, fnt, brs, rect.X + rect.Width / 2 - 5, rect.Y + (rect.Height - fnt.Height) / 2);

        brs.Dispose();
        fnt.Dispose();
        gr.Dispose();

        return bmp;
    }

    public Bitmap OpenImageFile(string fname, bool ConvTo8bpp)
    {
        FileStream fs = new FileStream(fname, FileMode.Open, FileAccess.Read);
        // The file stream is closed right after decoding. The bitmap is decoded from an in-memory
        // copy that stays open for the lifetime of the bitmap.
        MemoryStream ms = new MemoryStream();
        fs.CopyTo(ms);
        ms.Position = 0;
        Bitmap bmp = (Bitmap)Image.FromStream(ms);
        fs.Close();

        //グレースケール画像処理のために、８ビットに変換する
        if (ConvTo8bpp == true)
        {

            // 8-bit indexed images are returned as loaded, with whatever palette they carry.
            if (bmp.PixelFormat == PixelFormat.Format8bppIndexed)
            {
                //8ビット
            }
            else
            {
                //24ビット
                byte[] arrbyte8=null;
                // 24-bit RGB and 32-bit ARGB images are reduced to their green channel and rebuilt
                // as an 8-bit grey bitmap; any other format shows a message and comes back
                // unconverted, so callers asking for 8 bpp still need to check PixelFormat.
                if (bmp.PixelFormat == PixelFormat.Format24bppRgb)
                {
                    //メモリ上で8bpp化
                    arrbyte8 = Bmp24ToByteArray8(bmp);
                }
                else if (bmp.PixelFormat == PixelFormat.Format32bppArgb)
                {
                    //メモリ上で8bpp化
                    arrbyte8 = Bmp32ToByteArray8(bmp);
                }
                else
                {
                    MessageBox.Show("フォーマットがサポートされていません: " + bmp.PixelFormat.ToString());
                    return bmp;
                }

                Bitmap bmp8 = ByteArray8ToBmp8(arrbyte8, bmp.Width, bmp.Height);

                // The decoded colour bitmap is disposed once its pixels are copied; the returned
                // bitmap holds its own pixel memory.
                bmp.Dispose();

                return bmp8;
            }
        }

        return bmp;
    }
}
