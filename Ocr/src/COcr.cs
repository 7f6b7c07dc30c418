/*
 * Reads characters from a grayscale inspection image and trains the network that recognises them.
 * The caller copies the image in with SetInspAreaArr and binarises and thickens or thins it in
 * place with PreProcess. GetOCRString then finds and classifies character boxes (DetectCharRect),
 * traces each recognisable box's outline into boundary_tmp, turns it into Fourier-descriptor
 * magnitudes plus eleven shape measures (Recognize), asks CNeural for a character code, orders the
 * boxes into lines (SortCharRect) and checks the text against expected lines. Training uses the
 * same feature layout: OpenFonts traces each sample bitmap into fontbnd, MakeDescriptor fills
 * fontdesc, and LearningStart builds one feature column per sample in xx and hands it with the
 * weights u and v to CNeural.BackPropagation. Init must succeed first, since it allocates the
 * boundary and descriptor storage the other steps write into.
 */
using System;
using System.IO;
using System.Drawing;
using System.Windows.Forms;

public class COcr
{
    const int MAX_ENTRY = 500;// 登録文字数
    const int MAX_BOUNDARY = 10;// 境界線の最大数
    const int MAX_POINT = 1000;// 境界線データの最大数
    /// <summary>
    /// The arrays are sized MAX_COEF, but only harmonics 0 to numDescriptor are filled, and only 1
    /// to numDescriptor are used as features.
    /// </summary>
    const int MAX_COEF = 30;// フーリエ記述子の数
    const int GMAX = 255;// 画像の最大輝度値
    const int PPPAR_BINMODE_FIXED = 0;
    /// <summary>
    /// Start value for minimum searches and upper bound for distances, taken to exceed any
    /// coordinate in the image.
    /// </summary>
    const int MAX_IMGSZ = 10000;

    /// <summary>
    /// Size classes that DetectCharRect stores per box in charrect_excl; GetOCRString turns each
    /// class into text, and SortCharRect starts lines only at CREXCL_RECOGN or CREXCL_ARNASH boxes.
    /// </summary>
    const int CREXCL_RECOGN = 0;// 認識対象
    const int CREXCL_PERIOD = 1;// ピリオド
    const int CREXCL_HYPHEN = 2;// ハイフン
    const int CREXCL_ARNASH = 3;// アンダーナッシュ
    const int CREXCL_IGNORE = -1;// ゴミ

    /// <summary>
    /// Init compares its first argument with this string; any other value leaves iniok false, and
    /// GetOCRString then returns an empty string.
    /// </summary>
    private const string INISTR = @"ise25seFesIeERsk+Dk";


    private bool iniok = false;

    /// <summary>
    /// Receives the frame number after BackPropCompleted has stored the final error and iteration
    /// count.
    /// </summary>
    public delegate void LearningCompletedCallback_Delegate(int waku);

    /// <summary>
    /// Frame index from Init; labels show it one-based and parentfunc receives it unchanged.
    /// </summary>
    private int waku;
    /// <summary>
    /// Last training error stored by BackPropCompleted, also the first value in the weight file.
    /// </summary>
    private float now_eps = 100.0f;
    private float reserved_f0 = 0;
    private float reserved_f1 = 0;
    private int total_iterat = 0;   //学習積算回数
    private int reserved_i0 = 0;
    private int reserved_i1 = 0;

    private System.Drawing.Size areasz;
    /// <summary>
    /// Working image, one byte per pixel, row-major with areasz.Width bytes per row. PreProcess
    /// rewrites it in place and MakeBoundaryData counts a byte of 0 as ink.
    /// </summary>
    private byte[] arrinsparea;

    /// <summary>
    /// Results of the last DetectCharRect and GetOCRString, indexed by a box's position in
    /// charrect. charrect_order lists these positions in reading order, and CrLfIdx holds for each
    /// line the position in charrect_order of its last box.
    /// </summary>
    private System.Drawing.Rectangle[] charrect;
    private int[] charrect_order;
    private int[] charrect_excl;
    private int[] boundlen;
    private string[] recogchar;
    /// <summary>
    /// Score per box: the network output for the chosen character times 100, or -1 for boxes not
    /// sent to the network.
    /// </summary>
    private float[] matchpts;
    private int[] CrLfIdx;
    private bool matchpts_ng;

    private Label lblInfo;
    private PictureBox pctErr;

    /// <summary>
    /// Outlines of one character: boundary b has numpts[b] points at x[b, p], y[b, p] in the padded
    /// grid built by MakeBoundaryData, and Trace4 sets type[b] from the direction the trace started
    /// in.
    /// </summary>
    private struct Boundary
    {
        public char name;
        public int numbounds;   // number of boundaries
        public int[] numpts;     // number of points of each boundary
        public int[] type;       // type of boundary, 0:outer 1:inner
        public int[,] x;         // coordinates of points of border
        public int[,] y;
    };
    /// <summary>
    /// Last bitmap handled: a font sample during OpenFonts, or the padded binary view built by
    /// MakeBoundaryImage, which SaveFont writes to disk.
    /// </summary>
    private Bitmap binBmp_tmp;
    private Boundary[] fontbnd;
    /// <summary>
    /// Outlines of the box being recognised or displayed, reused for every box; Recognize and
    /// GetRestorationBitmap read its slot 0.
    /// </summary>
    private Boundary boundary_tmp;

    /// <summary>
    /// For harmonic k, coReal1/coImag1 is the mean over the N contour steps of the step (dx + i·dy)
    /// times e^(-2πikj/N), and coReal2/coImag2 the same with e^(+2πikj/N): the two Fourier
    /// coefficients of opposite frequency.
    /// </summary>
    private struct Descriptor
    {
        public char name;
        public double[] coReal1;   // real part of Fourier descriptor
        public double[] coImag1;  	 // imaginary part of Fourier descriptor
        public double[] coReal2;   // real part of Fourier descriptor
        public double[] coImag2;  	 // imaginary part of Fourier descriptor
    };
    private Descriptor[] fontdesc;
    /// <summary>
    /// Descriptors of boundary_tmp, written by Recognize and read back by GetRestorationBitmap.
    /// </summary>
    private Descriptor desc_tmp;

    /// <summary>
    /// Number of font samples in fontbnd and fontdesc that MakeDescriptor and LearningStart
    /// process.
    /// </summary>
    private int numEntry;
    private int numRepeat;

    private CNeural neural = new CNeural();
    public LearningCompletedCallback_Delegate parentfunc;
    public void SetLearningCompletedCallbackDelegate(LearningCompletedCallback_Delegate func) { this.parentfunc = func; }
    /// <summary>
    /// Features per sample: two magnitudes for each of numDescriptor harmonics plus
    /// numAdditionalInfo shape values, 2 × 10 + 11 = 31.
    /// </summary>
    private int numInput = 31;
    private int numDescriptor = 10;
    private int numAdditionalInfo = 11;
    private int numHidden = 30;
    /// <summary>
    /// One output per character code; Recognize casts the winning output index straight to char,
    /// and modelID holds char codes as targets.
    /// </summary>
    private int numOutput = 256;
    private double learnconst = 0.05;
    /// <summary>
    /// Training inputs, one column per font sample; rows 1 to 31 follow the same layout as X in
    /// Recognize, and row 0 is not written here.
    /// </summary>
    private double[,] xx = new double[256, MAX_ENTRY];
    /// <summary>
    /// Weights handed to CNeural, allocated larger than the configured sizes; SaveWeightData and
    /// OpenWeightData cover only indexes up to numInput and numHidden and the first numOutput
    /// outputs.
    /// </summary>
    private double[,] u = new double[256, 100 + 1];
    private double[,] v = new double[100 + 1, 256];
    /// <summary>
    /// Target character code of each font sample, filled by LearningStart.
    /// </summary>
    private int[] modelID = new int[MAX_ENTRY];

    /// <summary>
    /// Setting this changes how many loaded samples MakeDescriptor and LearningStart process.
    /// </summary>
    public int num_entry
    {
        set { numEntry = value; }
        get { return numEntry; }
    }

    public float current_eps
    {
        get { return now_eps; }
    }
    public int total_iteration
    {
        get { return total_iterat; }
    }
    /// <summary>
    /// Returns numDescriptor, the number of harmonics used as features.
    /// </summary>
    public int num_dilero
    {
        get { return numDescriptor; }
    }
    public bool ng_matchpts
    {
        get { return matchpts_ng; }
    }
    public bool initok
    {
        get { return iniok; }
    }
    public System.Drawing.Size areasize
    {
        get { return areasz; }
    }

    /// <summary>
    /// Checks the key string, stores the frame number and allocates all per-font and scratch
    /// storage; on a wrong key it returns before allocating anything.
    /// </summary>
    public void Init(string s, int w)
    {
        if (s == INISTR)
        {
            this.iniok = true;
        }
        else
        {
            this.iniok = false;
            return;
        }
        
        waku = w;
        try
        {
            // Allocates fixed storage for MAX_ENTRY fonts, each with MAX_BOUNDARY by MAX_POINT
            // coordinates. OpenFonts loads at most MAX_ENTRY of them.
            fontbnd = new Boundary[MAX_ENTRY];
            fontdesc = new Descriptor[MAX_ENTRY];

            boundary_tmp = new Boundary();

            int ii;
            // At 500 entries, 10 boundaries and 1000 points, the x and y arrays alone take 500 ×
            // 10 × 1000 × 2 = 10,000,000 ints, about 40 MB; a failed allocation lands in the catch
            // below and clears iniok.
            for (ii = 0; ii < MAX_ENTRY; ii++)
            {
                fontbnd[ii].numpts = new int[MAX_BOUNDARY];
                fontbnd[ii].type = new int[MAX_BOUNDARY];
                fontbnd[ii].x = new int[MAX_BOUNDARY, MAX_POINT];
                fontbnd[ii].y = new int[MAX_BOUNDARY, MAX_POINT];
            }
            // boundary_tmp and desc_tmp are the scratch copies that every recognised box is traced
            // and described into.
            boundary_tmp.numpts = new int[MAX_BOUNDARY];
            boundary_tmp.type = new int[MAX_BOUNDARY];
            boundary_tmp.x = new int[MAX_BOUNDARY, MAX_POINT];
            boundary_tmp.y = new int[MAX_BOUNDARY, MAX_POINT];

            for (ii = 0; ii < MAX_ENTRY; ii++)
            {
                fontdesc[ii].coReal1 = new double[MAX_COEF];
                fontdesc[ii].coImag1 = new double[MAX_COEF];
                fontdesc[ii].coReal2 = new double[MAX_COEF];
                fontdesc[ii].coImag2 = new double[MAX_COEF];
            }
            desc_tmp.coReal1 = new double[MAX_COEF];
            desc_tmp.coImag1 = new double[MAX_COEF];
            desc_tmp.coReal2 = new double[MAX_COEF];
            desc_tmp.coImag2 = new double[MAX_COEF];
        }
        catch (Exception er)
        {
            MessageBox.Show("Ocr init: " + er.Message);
            iniok = false;
        }
    }

    /// <summary>
    /// Recognises all boxes in the inspection area and returns the text with lines joined by \r\n.
    /// correctstr holds expected lines separated by line breaks, where '*' marks characters that
    /// are not checked; goukakuten is the lowest acceptable score. Afterwards ng_matchpts tells
    /// whether a recognised box inside a matched expected line scored below it, and the Get
    /// accessors expose the per-box arrays. Reads arrinsparea and areasz as left by SetInspAreaArr
    /// and PreProcess.
    /// </summary>
    public string GetOCRString(
        FilterSortParam fsp, string correctstr, int goukakuten)
    {
        if (!iniok) return "";
        // DetectCharRect メソッドで指定した inspection areaから
        // 文字の矩形情報を charrect に格納する

        DetectCharRect(fsp);

        int ii;
        string[] top3_str = new string[3];
        double[] top3_pts = new double[3];
        if (recogchar != null)
        {
            recogchar = null;
        }
        recogchar = new string[charrect.Length];
        for (ii = 0; ii < charrect.Length; ii++)
        {
            // Only boxes of the character size class are traced and sent to the network; all other
            // classes get fixed text and a score of -1.
            if (charrect_excl[ii] == CREXCL_RECOGN)
            {
                // With assume_oneland true only the longest outer outline is kept, so Recognize
                // reads the whole character from slot 0.
                MakeBoundaryData(
                    ref boundary_tmp, charrect[ii],
                    areasz, true);

                // Recognize reads boundary_tmp, which was just filled for this box, so the two
                // calls must stay in this order.
                Recognize(ref top3_str, ref top3_pts);

                recogchar[ii] = top3_str[0];
                matchpts[ii] = (float)(top3_pts[0]);
            }
            else if (charrect_excl[ii] == CREXCL_ARNASH)
            {
                recogchar[ii] = "*";
                matchpts[ii] = -1;
            }
            else
            {
                // When period and hyphen search is off, periods, hyphens and rejected boxes all
                // become empty strings, which the next loops treat as gaps.
                if (fsp.search_periodhyphen)
                {
                    if (charrect_excl[ii] == CREXCL_PERIOD)
                    {
                        recogchar[ii] = ".";
                    }
                    else if (charrect_excl[ii] == CREXCL_HYPHEN)
                    {
                        recogchar[ii] = "-";
                    }
                    else if (charrect_excl[ii] == CREXCL_IGNORE)
                    {
                        recogchar[ii] = "";
                    }
                    else
                    {
                        recogchar[ii] = "#NOTDEFINED#";
                    }
                }
                else
                {
                    recogchar[ii] = "";
                }
                matchpts[ii] = -1;
            }
        }

        if (charrect_order != null)
        {
            charrect_order = null;
        }
        // Must run after the loop above: it reads charrect_excl and fills CrLfIdx, which the
        // output loop needs.
        charrect_order = SortCharRect(fsp);

        // 結果をstringにて出力
        string outstr = "";
        int lfidx = 0;
        // Walks the boxes in reading order and adds a line break after each line's last box.
        // Example: with CrLfIdx {2, 5} and six boxes reading "ABCDEF", the result is "ABC\nDEF\n".
        for (ii = 0; ii < charrect.Length; ii++)
        {
            outstr += recogchar[charrect_order[ii]];
            if (ii == CrLfIdx[lfidx])
            {
                // A break is added only after some text and never twice in a row, so a line that
                // yields no text leaves no empty line.
                if (outstr.Length > 0)
                {
                    if (outstr.Substring(outstr.Length - 1, 1) != "\n")
                    {
                        outstr += "\n";
                    }
                }
                lfidx++;
            }
        }

        // Builds the same sequence with one character per box and empty ones as spaces, so a
        // position found in str_orgword is also a position in charrect_order. Each recognised text
        // is one character, since Recognize returns one character and the other classes give "*",
        // "." or "-".
        string str_orgword = "";
        for (ii = 0; ii < charrect.Length; ii++)
        {
            if (recogchar[charrect_order[ii]] != "")
            {
                str_orgword += recogchar[charrect_order[ii]];
            }
            else
            {
                str_orgword += " ";
            }
        }

        // チェックロジック
        int foundidx;
        int lentag = 0;
        int startidx = 0;
        // Reset on each call so a failure from a previous call does not carry over.
        matchpts_ng = false;

        correctstr = correctstr.Replace("\r\n", "\n");
        string[] chkary;
        chkary = correctstr.Split(new char[] { '\n' });
        // For each expected line, finds its characters in the recognised sequence while ignoring
        // gaps, and checks the scores of the recognised boxes inside the found span. Example:
        // expected "AB1" in str_orgword "xAB 1" from startidx 0 is found at 1 with length 4, so
        // the boxes at sorted positions 1 to 4 are checked.
        for (ii = 0; ii < chkary.Length; ii++)
        {
            if (chkary[ii].Length > 0)
            {
                string tgt = chkary[ii];
                // Wildcards are dropped before searching, so "*" positions are not located.
                tgt = tgt.Replace("*", "");
                foundidx = IndexOf_space(str_orgword, tgt, ref lentag, startidx);
                if (foundidx >= 0)
                {
                    for (int jj = foundidx; jj < foundidx + lentag; jj++)
                    {
                        if (charrect_excl[charrect_order[jj]] == CREXCL_RECOGN)
                        {
                            // 機差チェック
                            if (matchpts[charrect_order[jj]] < goukakuten)
                            {
                                matchpts_ng = true;
                                break;
                            }
                        }
                    }
                    // The next expected line is searched only after this span, so expected lines
                    // must appear in the recognised text in the same order.
                    startidx = foundidx + lentag;
                }
            }
            if (matchpts_ng)
            {
                break;
            }
        }

        string chkstr = "";

        // && binds tighter than ||, so this branch runs when string search is on and the expected
        // text is non-empty, or whenever the expected text contains '*'.
        if (fsp.search_string && correctstr != "" || correctstr.IndexOf('*') >= 0)
        {
            // Any exception inside leaves chkstr holding the lines matched so far.
            try
            {
                // チェック文字と認識して一致すればOK → 文字列出力
                // チェック文字と認識して一致しなければNG なら
                // 正解文字で補完 → 文字列出力
                string[] outary;
                outary = outstr.Split(new char[] { '\n' });
                if (outary.Length > 0 || chkary.Length > 0)
                {
                    int ii2;
                    int oo2;
                    int iidiff;
                    string tmpstr;
                    ii2 = 0;
                    oo2 = 0;
                    iidiff = -1;
                    // Each recognised line is matched against the next unmatched expected line. A
                    // line that matches is kept in its wildcard-masked form and moves on to the
                    // next expected line; a line that does not match is dropped. The loop stops
                    // once every expected line has been matched.
                    for (oo2 = 0; oo2 < outary.Length; oo2++)
                    {
                        tmpstr = StringMatching(chkary[ii2], outary[oo2], ref iidiff);
                        if (iidiff == 0)
                        {
                            chkstr += tmpstr + "\n";
                            ii2++;
                        }
                        if (ii2 == chkary.Length)
                        {
                            break;
                        }
                    }
                }
            }
            catch (System.Exception)
            {

            }
        }
        else
        {
            // Without a check, the recognised text is returned as is.
            chkstr = outstr;
        }
        chkstr = chkstr.Replace("\n", "\r\n");
        // Turns breaks into \r\n and strips the last two characters, which in the matched branch
        // are the \r\n added after the last kept line. Example: "AB\n" becomes "AB\r\n", then
        // "AB".
        if (chkstr.Length > 1)
        {
            chkstr = chkstr.Substring(0, chkstr.Length - 2);
        }
        return chkstr;
    }

    /// <summary>
    /// Searches for searchstr in searchtgt from startidx, skipping spaces in the target. Returns
    /// the start of the match and sets length to the span covered, spaces inside included. Example:
    /// target "A B C", search "BC", start 0 gives 2 with length 3. Returns -1 on empty input, on a
    /// start outside the target, or when there is no match.
    /// </summary>
    private int IndexOf_space(string searchtgt, string searchstr, ref int length, int startidx)
    {

        if (searchtgt.Length == 0)
        {
            return -1;
        }
        if (searchstr.Length == 0)
        {
            return -1;
        }
        int ii = startidx;
        // 判定対象
        int jj = 0;
        length = 0;
        if (ii < 0 || ii >= searchtgt.Length)
        {
            return -1;
        }

        bool checking = false;
        bool finded = false;
        int started_pt = 0;
        do
        {
            // Spaces before a match begins are skipped without counting; inside a match they
            // lengthen the span.
            if (searchtgt.Substring(ii, 1) == " ")
            {
                if (checking)
                {
                    length++;
                }
            }
            else
            {
                if (searchtgt.Substring(ii, 1) 
                    == searchstr.Substring(jj, 1))
                {
                    if (checking)
                    {
                        length++;
                    }
                    else
                    {
                        checking = true;
                        length = 1;
                        started_pt = ii;
                    }
                    jj++;
                    if (jj == searchstr.Length)
                    {
                        finded = true;
                        break;
                    }
                }
                else
                {
                    // On a mismatch the partial match is dropped, and the search text starts again
                    // from its first character at the next target position.
                    checking = false;
                    jj = 0;
                }
            }
            ii++;
        } while (ii != searchtgt.Length);

        if (finded)
        {
            return started_pt;
        }
        else
        {
            return -1;
        }
    }

    /// <summary>
    /// Compares an expected line schstr, which may hold '*', with a recognised line schtarget. If
    /// every expected character is matched, it returns the recognised line with matched characters
    /// copied, each wildcard region replaced by one '*' and any rest appended, and sets diff_cnt to
    /// 0. Otherwise it returns schtarget unchanged with diff_cnt -1. Example: "A*C" against "AXYC"
    /// gives "A*C", the wildcard covering "XY".
    /// </summary>
    private string StringMatching(string schstr, string schtarget, ref int diff_cnt)
    {
        string outstr = "";
        int schtcnt = 0;
        int diffcnt = 0;
        for (int ii = 0; ii < schstr.Length; ii++)
        {
            string cchr;
            string nchr;
            cchr = schstr.Substring(ii, 1);
            if (ii < schstr.Length - 1)
            {
                nchr = schstr.Substring(ii + 1, 1);
            }
            else
            {
                // "%" stands for the end of the pattern, so a trailing '*' covers the rest of the
                // line up to the next '.' or '-'.
                nchr = "%";
            }
            bool mismatch = false;
            while (schtcnt < schtarget.Length)
            {
                if (cchr == "*")
                {
                    // Two '*' in a row each cover exactly one character.
                    if (nchr != "*")
                    {
                        
                        // Advances to the last character before a '.', a '-' or the next expected
                        // character; the step after the loop then consumes that character, so the
                        // wildcard covers everything up to that boundary.
                        for (; schtcnt < schtarget.Length-1; schtcnt++)
                        {
                            if (schtarget.Substring(schtcnt + 1, 1) == "."
                                || schtarget.Substring(schtcnt + 1, 1) == "-"
                                || schtarget.Substring(schtcnt + 1, 1) == nchr)
                            {
                                break;
                            }
                        }
                    }
                    outstr += "*";
                    // diffcnt counts matched expected characters, wildcards included; the success
                    // test below compares it with the expected length.
                    diffcnt++;
                    schtcnt++;
                    break;
                }
                else
                {
                    if (schtarget.Substring(schtcnt, 1) == cchr)
                    {
                        outstr += cchr;
                        diffcnt++;
                        schtcnt++;
                        break;
                    }
                    else
                    {
                        // A '.' in the recognised line where a literal is expected is skipped and
                        // left out of the output; any other difference ends matching.
                        if (schtarget.Substring(schtcnt, 1) == ".")
                        {
                            schtcnt++;
                        }
                        else
                        {
                            mismatch = true;
                            break;
                        }
                    }
                }
            }
            if (mismatch)
            {
                break;
            }
        }
        // All expected characters matched: the recognised characters after the last match are kept
        // unchanged.
        if (diffcnt >= schstr.Length)
        {
            for (int jj = schtcnt; jj < schtarget.Length; jj++)
            {
                outstr += schtarget.Substring(jj, 1);
            }
            diff_cnt = 0;
            return outstr;
        }
        diff_cnt = -1;
        return schtarget;
    }


    /// <summary>
    /// Loads every .bmp in the folder, up to MAX_ENTRY, as a training sample: each is traced into
    /// fontbnd and named after its file. Returns the number loaded, or -1 with a message if the
    /// folder does not exist.
    /// </summary>
    public int OpenFonts(string foldername)
    {
        FileSystemInfo[] finfo;
        DirectoryInfo dinfo = new DirectoryInfo(foldername);
        if (System.IO.Directory.Exists(foldername))
        {
            finfo = dinfo.GetFileSystemInfos("*.bmp");
            numEntry = Math.Min(finfo.GetLength(0), MAX_ENTRY);
        }
        else
        {
            MessageBox.Show("Folder does not exist.", "folderName");
            return -1;
        }
        // MakeBoundaryData reads arrinsparea, so each sample temporarily replaces it; the
        // inspection image is saved here and put back after the loop.
        byte[] savedArea = new byte[0];
        if (arrinsparea != null)
        {
            Array.Resize(ref savedArea, arrinsparea.Length);
            Array.Copy(arrinsparea, savedArea, arrinsparea.Length);
        }
        for (int ii = 0; ii < numEntry; ii++)
        {
            // From the second sample on, the previous sample bitmap is disposed before being
            // replaced.
            if (binBmp_tmp != null && ii > 0)
            {
                binBmp_tmp.Dispose();
            }
            binBmp_tmp = pub.skyip.OpenImageFile(
                foldername + "\\" + finfo[ii].Name, false);
            arrinsparea = pub.skyip.Bmp24ToByteArray8(binBmp_tmp);
            // The whole bitmap is the character box, so the sample's outline is traced with the
            // same margin and single-outline rule as a recognised box.
            MakeBoundaryData(ref fontbnd[ii], 
                new System.Drawing.Rectangle(0, 0, binBmp_tmp.Width, binBmp_tmp.Height),
                new System.Drawing.Size(binBmp_tmp.Width, binBmp_tmp.Height),
                true);

            // A name starting with "_ASC" gives the character through the two hex digits after it,
            // for example "_ASC41.bmp" gives code 0x41, 'A'; otherwise the first letter of the
            // file name is the character.
            if (finfo[ii].Name.Substring(0, 4) == "_ASC")
            {
                fontbnd[ii].name = Convert.ToChar(Convert.ToInt32(finfo[ii].Name.Substring(4, 2), 16));
            }
            else
            {
                fontbnd[ii].name = finfo[ii].Name.ToCharArray()[0];
            }
        }
        // Only a non-empty saved image is restored; when none was saved, arrinsparea keeps the
        // last sample's pixels.
        if (savedArea.Length > 0)
        {
            Array.Resize(ref arrinsparea, savedArea.Length);
            Array.Copy(savedArea, arrinsparea, savedArea.Length);
        }
        return numEntry;
    }

    /// <summary>
    /// Copies the image, so in-place preprocessing never touches the caller's array, and records
    /// its size, which GetOCRString and DetectCharRect use as the row width.
    /// </summary>
    public void SetInspAreaArr(byte[] srcarr, System.Drawing.Size insparea_size)
    {
        if (arrinsparea != null)
        {
            arrinsparea = null;
        }
        arrinsparea = new byte[srcarr.Length];
        Array.Copy(srcarr, arrinsparea, srcarr.Length);
        areasz = insparea_size;
    }

    /// <summary>
    /// Binarises arrinsparea in place and applies up to seven dilation or erosion steps; trynum
    /// selects a retry variant with a raised threshold or a different seventh step. Returns the
    /// threshold actually used.
    /// </summary>
    public int PreProcess(
        Rectangle insparea, PreProcessParam pppar, int trynum, int camno)
    {
        int used_thresh;
        // Fixed mode thresholds at the camera's fixed_thresh; any other mode uses local_sens as
        // the threshold of the local method, with window local_width.
        if (pppar.binmode == PPPAR_BINMODE_FIXED)
        {
            used_thresh = pppar.fixed_thresh[camno];
        }
        else
        {
            used_thresh = pppar.local_sens[camno];
        }
        int xx;

        // trynum 0 to 2 keep the base threshold and vary step 6 (none, unchanged, cbodilero[7]); 3
        // to 8 add txtretry_thresh[0] to [5] with no step 6; 9 and 10 add txtretry_thresh[5] and
        // take step 6 from cbodilero[8] or [9]. Other values change nothing. Example: fixed_thresh
        // 120, trynum 4 and txtretry_thresh[1] 15 give 135.
        switch (trynum)
        {
            case 0:
                // 1st time
                pppar.cbodilero[6] = 0;
                break;
            // Leaves step 6 as whatever the array already holds.
            case 1:
                // 2nd time
                pppar.cbodilero[6] = pppar.cbodilero[6];
                break;
            case 2:
                // 3rd time
                pppar.cbodilero[6] = pppar.cbodilero[7];
                break;
            case 3:
                // 4th time
                used_thresh += pppar.txtretry_thresh[0];
                pppar.cbodilero[6] = 0;
                break;
            case 4:
                // 5th time
                used_thresh += pppar.txtretry_thresh[1];
                pppar.cbodilero[6] = 0;
                break;
            case 5:
                // 6th time
                used_thresh += pppar.txtretry_thresh[2];
                pppar.cbodilero[6] = 0;
                break;
            case 6:
                // 7th time
                used_thresh += pppar.txtretry_thresh[3];
                pppar.cbodilero[6] = 0;
                break;
            case 7:
                // 8th time
                used_thresh += pppar.txtretry_thresh[4];
                pppar.cbodilero[6] = 0;
                break;
            case 8:
                // 9th time
                used_thresh += pppar.txtretry_thresh[5];
                pppar.cbodilero[6] = 0;
                break;
            case 9:
                // 10th time
                used_thresh += pppar.txtretry_thresh[5];
                pppar.cbodilero[6] = pppar.cbodilero[8];
                break;
            case 10:
                // 11th time
                used_thresh += pppar.txtretry_thresh[5];
                pppar.cbodilero[6] = pppar.cbodilero[9];
                break;
        }
        // Inversion happens before binarising.
        if (pppar.invert_bw)
        {
            pub.skyip.InvertGray(ref arrinsparea, insparea.Size);
        }

        if (pppar.binmode == PPPAR_BINMODE_FIXED)
        {
            pub.skyip.Binarize(ref arrinsparea, insparea.Size, used_thresh);
        }
        else
        {
            pub.skyip.Binarize_Local(
                ref arrinsparea, insparea.Size, pppar.local_width[camno],
                used_thresh, true);
        }

        // Steps 0 to 6 run in index order: 1 and 2 are vertical and horizontal dilation, 3 and 4
        // vertical and horizontal erosion, each with size 1; 0 and any other value skip the step.
        for (xx = 0; xx < 7; xx++)
        {
            if (pppar.cbodilero[xx] == 0)
            {
                // nothing
            }
            else if (pppar.cbodilero[xx] == 1)
            {
                pub.skyip.DilationV(
                    ref arrinsparea, insparea.Width, insparea.Height, 1);
            }
            else if (pppar.cbodilero[xx] == 2)
            {
                pub.skyip.DilationH(
                    ref arrinsparea, insparea.Width, insparea.Height, 1);
            }
            else if (pppar.cbodilero[xx] == 3)
            {
                pub.skyip.ErosionV(
                    ref arrinsparea, insparea.Width, insparea.Height, 1);
            }
            else if (pppar.cbodilero[xx] == 4)
            {
                pub.skyip.ErosionH(
                    ref arrinsparea, insparea.Width, insparea.Height, 1);
            }
        }
        return used_thresh;
    }
    /// <summary>
    /// Finds boxes in the binary image, optionally joins split wide characters, then assigns each
    /// box a size class in charrect_excl and resets matchpts and CrLfIdx.
    /// </summary>
    public void DetectCharRect(FilterSortParam fspar)
    {
        // Also fills boundlen with one value per box; it is used below for the CREXCL_ARNASH test
        // and summed by JoinCharPieces.
        charrect = pub.skyip.DetectInspArea(areasz, arrinsparea, ref boundlen);
        if (fspar.h_doublesize)
        {
            JoinCharPieces(fspar);
        }
        if (charrect_excl != null)
        {
            charrect_excl = null;
        }
        charrect_excl = new int[charrect.Length];
        CrLfIdx = new int[charrect.Length];
        matchpts = new float[charrect.Length];

        int ii;

        // Classes are tried in order and the first match wins: the character size range, then the
        // CREXCL_ARNASH range, which also bounds boundlen, then the period range; anything else is
        // ignored.
        for (ii = 0; ii < charrect.Length; ii++)
        {
            if (charrect[ii].Height >= fspar.min_height
                && charrect[ii].Width >= fspar.min_width
                && charrect[ii].Height <= fspar.max_height
                && charrect[ii].Width <= fspar.max_width)
            {
                charrect_excl[ii] = CREXCL_RECOGN;
            }
            else if (charrect[ii].Height >= fspar.an_min_height
                && charrect[ii].Width >= fspar.an_min_width
                && charrect[ii].Height <= fspar.an_max_height
                && charrect[ii].Width <= fspar.an_max_width
                && boundlen[ii] >= fspar.shuui_min
                && boundlen[ii] <= fspar.shuui_max)
            {
                charrect_excl[ii] = CREXCL_ARNASH;
            }
            else if (charrect[ii].Height >= fspar.period_min_height
                && charrect[ii].Width >= fspar.period_min_width
                && charrect[ii].Height <= fspar.period_max_height
                && charrect[ii].Width <= fspar.period_max_width)
            {
                double hwratio;
                hwratio = charrect[ii].Height / (double)charrect[ii].Width;
                // Within the period range, a box taller than half its width is a period and a
                // flatter one a hyphen. Example: height 4 and width 6 give 0.67, a period; height
                // 2 and width 8 give 0.25, a hyphen.
                if (hwratio > 0.5)
                {
                    charrect_excl[ii] = CREXCL_PERIOD;
                }
                else
                {
                    charrect_excl[ii] = CREXCL_HYPHEN;
                }
            }
            else
            {
                charrect_excl[ii] = CREXCL_IGNORE;
            }
        }
    }

    /// <summary>
    /// For h_doublesize: a character printed at double width can fall apart into a left and a
    /// right piece, each narrower than min_width, which would be detected as several periods,
    /// hyphens or nothing. Two such pieces that overlap vertically and together fit in one
    /// character box (max_width by max_height) are joined into one rectangle.
    /// </summary>
    private void JoinCharPieces(FilterSortParam fspar)
    {
        System.Collections.Generic.List<Rectangle> rects = new System.Collections.Generic.List<Rectangle>(charrect);
        System.Collections.Generic.List<int> lens = new System.Collections.Generic.List<int>(boundlen);
        for (int ii = 0; ii < rects.Count; ii++)
        {
            for (int jj = ii + 1; jj < rects.Count; jj++)
            {
                Rectangle both = Rectangle.Union(rects[ii], rects[jj]);
                if (rects[ii].Width < fspar.min_width && rects[jj].Width < fspar.min_width
                    && rects[ii].Top < rects[jj].Bottom && rects[jj].Top < rects[ii].Bottom
                    && both.Width <= fspar.max_width && both.Height <= fspar.max_height)
                {
                    rects[ii] = both;
                    lens[ii] += lens[jj];
                    rects.RemoveAt(jj);
                    lens.RemoveAt(jj);
                    // After a merge the inner loop restarts at ii + 1, so the grown rectangle is
                    // checked again against every later piece.
                    jj = ii;
                }
            }
        }
        charrect = rects.ToArray();
        boundlen = lens.ToArray();
    }

    /// <summary>
    /// Hidden diagnostic (Shift with the table-save button, FrmMain.ViewAndPanel RunDiagnostic(1)): like
    /// diagnostic 0 there, it reads past the end of an array on purpose, here inside the OCR
    /// library, so that the host's handling of an exception thrown by this library can be checked.
    /// </summary>
    public void Fuschk()
    {
        int[] probe = new int[1];
        MessageBox.Show(probe[1].ToString());
    }

    /// <summary>
    /// Returns a reading order: a permutation of all box positions, line by line, each line left to
    /// right, and fills CrLfIdx with the last order position of each line. Boxes never reached by a
    /// line come at the end.
    /// </summary>
    private int[] SortCharRect(FilterSortParam fsp)
    {
        int[] indexlist = new int[charrect.Length];
        int indexnum = 0;

        // 文字が無い場合、Indexlist経由でのForeachとInvalidOperationExceptionが出たので暫定対応
        if (charrect.Length == 0)
        {
            return indexlist;
        }

        // Set once a box is placed; no box is placed twice, and the final loop places every one
        // left, so each position appears exactly once.
        bool[] processed = new bool[charrect.Length];   // "使用" フィールド
        int ii = 0;


        for (ii = 0; ii < charrect.Length; ii++)
        {
            indexlist[ii] = -1;
        }
        double[] distlist = new double[charrect.Length];
        // put data into list

        for (ii = 0; ii < charrect.Length; ii++)
        {
            // Squared distance from the image origin; the line head is the unplaced box with the
            // smallest one. Example: boxes at (10, 50) and (200, 12) give 2600 and 40144, so the
            // first starts the line although it lies lower.
            distlist[ii] = Math.Pow(charrect[ii].X, 2) + Math.Pow(charrect[ii].Y, 2);
        }
        int nn = 0;
        while (true)
        {
            int adrmin;
            // 次の行頭探索
            int jj;
            double distance;
            // 次の行頭（原点に近い文字を探す）
            distance = 100000000;
            adrmin = -1;

            for (jj = 0; jj < charrect.Length; jj++)
            {
                // Only character or CREXCL_ARNASH boxes can start a line; when none is left, the
                // line loop ends.
                if (!processed[jj]
                    && (charrect_excl[jj] == CREXCL_RECOGN
                        || charrect_excl[jj] == CREXCL_ARNASH))
                {
                    if (distance > distlist[jj])
                    {
                        distance = distlist[jj];
                        adrmin = jj;
                    }
                }
            }
            // エラー処理　すでに終了
            if (adrmin == -1) break;
            // Places before the head any period or hyphen left of it whose vertical center lies
            // within the head's height widened by linezone. Each pass takes the last such box in
            // index order, not the nearest.
            while (true)
            {
                int adrmin2 = -1;
                // 前に十分近いピリオドを探索
                for (jj = 0; jj < charrect.Length; jj++)
                {
                    if (!processed[jj])
                    {
                        if (charrect_excl[jj] == CREXCL_HYPHEN ||
                            charrect_excl[jj] == CREXCL_PERIOD)
                        {
                            int centerY;
                            centerY = charrect[jj].Y + charrect[jj].Height / 2;
                            if (charrect[adrmin].Top <
                                centerY + pub.ini.linezone
                                && centerY - pub.ini.linezone <
                                charrect[adrmin].Bottom
                                && charrect[jj].X < charrect[adrmin].X)
                            {
                                adrmin2 = jj;
                            }
                        }
                    }
                }
                if (adrmin2 < 0)
                    break;

                indexlist[indexnum] = adrmin2;
                indexnum++;
                processed[adrmin2] = true;
            }
            // リストに追加
            indexlist[indexnum] = adrmin;
            indexnum++;
            processed[adrmin] = true;

            int bandTop;
            int bandBottom;
            int bandLeft;
            // The band is the vertical range a box's center must fall in to continue the line. A
            // head at least min_height tall sets it directly; a shorter head uses the topmost
            // unplaced box's Y and half of min plus max height, and starts half a maximum width
            // left of the head. Example: min_height 20 and max_height 40 give a band 30 high.
            if (charrect[adrmin].Height >= fsp.min_height)
            {
                // 探索対象範囲、次の１文字探索
                bandTop = charrect[adrmin].Y;
                bandBottom = charrect[adrmin].Bottom;
                bandLeft = charrect[adrmin].X;
            }
            else
            {
                // ドット文字の場合
                int yytop;
                yytop = MAX_IMGSZ;
                for (jj = 0; jj < charrect.Length; jj++)
                {
                    if (processed[jj])
                        continue;

                    if (yytop > charrect[jj].Y)
                        yytop = charrect[jj].Y;
                }
                bandTop = yytop;
                bandBottom = yytop + (fsp.min_height + fsp.max_height) / 2;
                bandLeft = charrect[adrmin].X - fsp.max_width / 2;
            }
            // search through other characters
            while (true)
            {
                int adrmin3 = -1;
                int distmin = MAX_IMGSZ;

                for (jj = 0; jj < charrect.Length; jj++)
                {
                    if (processed[jj])
                        continue;
                    if (charrect[jj].X < bandLeft)
                        continue;
                    int centerY;
                    centerY = charrect[jj].Y + charrect[jj].Height / 2;
                    // Picks the unplaced box with the smallest X at or right of bandLeft whose
                    // center is inside the band widened by linezone.
                    if (bandTop < centerY + pub.ini.linezone
                        && centerY -  pub.ini.linezone < bandBottom
                        && distmin > charrect[jj].X - bandLeft)
                    {
                        distmin = charrect[jj].X - bandLeft;
                        adrmin3 = jj;
                    }
                }
                if (adrmin3 < 0)
                    break;

                indexlist[indexnum] = adrmin3;
                indexnum++;
                processed[adrmin3] = true;

                // Only a box taller than min_height moves the band, so periods and hyphens inside
                // the line do not shift it; bandLeft always follows.
                if (charrect[adrmin3].Height > fsp.min_height)
                {
                    bandTop = charrect[adrmin3].Y;
                    bandBottom = charrect[adrmin3].Bottom;
                }
                bandLeft = charrect[adrmin3].X;
            }
            // Records where this line ends in the order list; GetOCRString uses it to insert line
            // breaks.
            CrLfIdx[nn] = indexnum - 1;
            nn++;
        }
        // 予備処理（使用されなかった文字矩形を残りの文字矩形に追加）
        for (ii = 0; ii < charrect.Length; ii++)
        {
            if (!processed[ii])
            {
                indexlist[indexnum] = ii;
                indexnum++;
                processed[ii] = true;
            }
        }
        return indexlist;
    }


    /// <summary>
    /// Scans the padded grid for ink pixels not yet on a traced outline and traces an outline from
    /// each one that has background on its left (started with code 0, stored as outer) or on its
    /// right (code 4, stored as inner). border marks traced pixels, so each outline is traced once.
    /// </summary>
    private void TraceBorder(
        ref Boundary tgtbound, int nx, int ny,
        int[,] arr_charrect, int[,] border,
        bool oneland)
    {
        tgtbound.numbounds = 0;

        {
            int i, j;
            int code;
            // The scan skips the outer pixel ring; the 2-pixel margin from MakeBoundaryData keeps
            // ink away from it, so the neighbour tests in Trace4 stay inside the grid.
            for (j = 1; j < ny - 1; j++)
            {
                for (i = 1; i < nx - 1; i++)
                {
                    if (arr_charrect[i, j] == 1
                        && border[i, j] == 0)
                    {
                        if (arr_charrect[i - 1, j] == 0)
                        {
                            code = 0;
                            Trace4(ref tgtbound, i, j, code,
                                arr_charrect, border, oneland);
                        }
                        else if (arr_charrect[i + 1, j] == 0)
                        {
                            code = 4;
                            Trace4(ref tgtbound, i, j, code,
                                arr_charrect, border, oneland);
                        }
                        // Checked after every start pixel, so Trace4 is never called with
                        // numbounds equal to MAX_BOUNDARY; outlines beyond that are lost.
                        if (tgtbound.numbounds > MAX_BOUNDARY - 1)
                        {
                            System.Windows.Forms.MessageBox.Show(
                                "Too many boundaries.",
                                "Boundary detection error");
                            return;
                        }
                    }
                }
            }
        }
    }

    /// <summary>
    /// Follows one outline over 4-connected neighbours from (i, j) until it returns to the start,
    /// writing points into slot numbounds, then decides whether to keep it. code picks the
    /// neighbour to test: 0 below, 2 right, 4 above, 6 left. A failed test turns to the next code
    /// in that order and a step onto ink turns back one, so the walk keeps the background on one
    /// side.
    /// </summary>
    private void Trace4(
        ref Boundary tgtbound, int i, int j, int code,
        int[,] arr_charrect, int[,] border, bool oneland)
    {
        int x0, x, x1;
        int y0, y, y1;
        int idx;
        x0 = i;
        y0 = j;
        x = i;
        y = j;
        x1 = 0;
        y1 = 0;
        int tracecode = code;
        idx = 0;
        // The start point is stored first; the closing step back onto the start is stored too,
        // which is why numpts is idx - 1.
        tgtbound.x[tgtbound.numbounds, idx] = x0;
        tgtbound.y[tgtbound.numbounds, idx] = y0;
        idx++;
        int trylimit = 0;
        while (x1 != x0 || y1 != y0)
        {
            switch (code)
            {
                case 0:
                    x1 = x;
                    y1 = y + 1;
                    if (arr_charrect[x1, y1] == 1)
                    {
                        code = 6;
                    }
                    else
                    {
                        code = 2;
                    }
                    break;
                case 2:
                    x1 = x + 1;
                    y1 = y;
                    if (arr_charrect[x1, y1] == 1)
                    {
                        code = 0;
                    }
                    else
                    {
                        code = 4;
                    }
                    break;
                case 4:
                    x1 = x;
                    y1 = y - 1;
                    if (arr_charrect[x1, y1] == 1)
                    {
                        code = 2;
                    }
                    else
                    {
                        code = 6;
                    }
                    break;
                case 6:
                    x1 = x - 1;
                    y1 = y;
                    if (arr_charrect[x1, y1] == 1)
                    {
                        code = 4;
                    }
                    else
                    {
                        code = 0;
                    }
                    break;
                default:
                    break;
            }
            // trylimit counts failed tests since the last step; four in a row means all four
            // neighbours are background, an isolated pixel, and the trace is dropped.
            trylimit++;
            // A step onto ink marks the pixel in border, which keeps TraceBorder from starting
            // another trace there.
            if (arr_charrect[x1, y1] == 1)
            {
                border[x1, y1] = 1;
                tgtbound.x[tgtbound.numbounds, idx] = x1;
                tgtbound.y[tgtbound.numbounds, idx] = y1;
                idx++;
                x = x1;
                y = y1;
                trylimit = 0;
            }
            else
            {
                if (trylimit >= 4)
                    return;

                // A trace abandoned by either return leaves numbounds unchanged, so the next trace
                // overwrites its points.
                if (idx >= MAX_POINT - 1)
                {
                    return;
                }
            }
        }

        // tracecode is the starting code: 0 from TraceBorder means an outer outline, 4 an inner
        // one.
        if (tracecode == 0)
        {
            // With oneland there is at most one outer outline: a new one at least as long replaces
            // the stored one in its own slot, a shorter one is dropped, and the scratch copy in
            // slot numbounds is left to be overwritten.
            if (oneland)
            {
                for (int uu = 0; uu < tgtbound.numbounds; uu++)
                {
                    if (tgtbound.type[uu] == 0)
                    {
                        if (tgtbound.numpts[uu] > idx - 1)
                        {
                            return;
                        }
                        tgtbound.numpts[uu] = idx - 1;
                        for (int vv = 0; vv < idx; vv++)
                        {
                            tgtbound.x[uu, vv] = tgtbound.x[tgtbound.numbounds, vv];
                            tgtbound.y[uu, vv] = tgtbound.y[tgtbound.numbounds, vv];
                        }
                        return;
                    }
                }
                tgtbound.numpts[tgtbound.numbounds] = idx - 1;
                tgtbound.type[tgtbound.numbounds] = 0;// 外側境界線
                tgtbound.numbounds++;
                return;
            }
            else
            {
                tgtbound.numpts[tgtbound.numbounds] = idx - 1;
                tgtbound.type[tgtbound.numbounds] = 0;// 外側境界線
                tgtbound.numbounds++;
                return;
            }
        }
        else
        {
            // idx under 20 means fewer than 19 points once the closing duplicate is removed.
            if (idx < 20)
            {
                // 境界線が短すぎる場合は採用しない
                return;
            }
            tgtbound.numpts[tgtbound.numbounds] = idx - 1;
        }

        tgtbound.type[tgtbound.numbounds] = 1; // 内側境界線
        tgtbound.numbounds++;              // 境界線の本数
    }

    /// <summary>
    /// Draws outer outlines in red and inner ones in blue onto bmp and returns the number of inner
    /// outlines as text.
    /// </summary>
    private string BoundaryToBmp(Boundary bdry, Bitmap bmp)
    {
        int kk;
        Color bndcol;
        for (kk = 0; kk < bdry.numbounds; kk++)
        {
            if (bdry.type[kk] == 0)
            {
                // 外側境界線
                bndcol = Color.Red;
            }
            else
            {
                // 内側境界線
                bndcol = Color.Blue;
            }
            // デバッグ用
            for (int mm = 0; mm < bdry.numpts[kk]; mm++)
            {
                bmp.SetPixel(bdry.x[kk, mm], bdry.y[kk, mm], bndcol);
            }
        }
        int nout=0;
        int nin=0;
        for (kk = 0; kk < bdry.numbounds; kk++)
        {
            if (bdry.type[kk] == 0)
            {
                nout++;
            }
            else
            {
                nin++;
            }
        }
        return "Holes: " + nin.ToString();
    }

    /// <summary>
    /// Computes features for the outline in slot 0 of boundary_tmp and runs the network, returning
    /// three candidates with their scores. Requires Init and a traced boundary_tmp; it also fills
    /// desc_tmp for GetRestorationBitmap.
    /// </summary>
    public void Recognize(ref string[] top3_str, ref double[] top3_pts)
    {
        int i, j, N;
        N = boundary_tmp.numpts[0];
        // Copies the start point behind the last one, so the step loop can read point j + 1 for
        // the final step back to the start; N must stay below MAX_POINT.
        boundary_tmp.x[0, N] = boundary_tmp.x[0, 0];
        boundary_tmp.y[0, N] = boundary_tmp.y[0, 0];

        // Harmonic 0, the mean step, is computed but not used as a feature.
        for (i = 0; i <= numDescriptor; i++)
        {
            desc_tmp.coReal1[i] = 0;
            desc_tmp.coImag1[i] = 0;
            desc_tmp.coReal2[i] = 0;
            desc_tmp.coImag2[i] = 0;

            for (j = 0; j < N; j++)
            {

                double dx, dy, dr, di;
                dx = boundary_tmp.x[0, j + 1] - boundary_tmp.x[0, j];
                dy = boundary_tmp.y[0, j + 1] - boundary_tmp.y[0, j];
                dr = Math.Cos(2.0 * Math.PI * i * j / N);
                di = Math.Sin(2.0 * Math.PI * i * j / N);
                desc_tmp.coReal1[i] += dx * dr + dy * di;
                desc_tmp.coImag1[i] += -dx * di + dy * dr;
                desc_tmp.coReal2[i] += dx * dr - dy * di;
                desc_tmp.coImag2[i] += dx * di + dy * dr;
            }

            // Dividing by N makes each coefficient an average over the steps rather than a sum.
            desc_tmp.coReal1[i] /= N;
            desc_tmp.coImag1[i] /= N;
            desc_tmp.coReal2[i] /= N;
            desc_tmp.coImag2[i] /= N;
        }

        // The squared magnitudes of both coefficients of each harmonic fill X[1] to X[20], with
        // harmonic k at X[2k - 1] and X[2k]. Magnitudes stay the same when the outline is rotated
        // or traced from another start point, which only shift the phases.
        double[] X = new double[32];
        for (i = 1; i <= numDescriptor; i++)
        {
            X[1 + 2 * (i - 1)] = Math.Abs(
                desc_tmp.coReal1[i] * desc_tmp.coReal1[i]
                + desc_tmp.coImag1[i] * desc_tmp.coImag1[i]);
            X[2 + 2 * (i - 1)] = Math.Abs(
                desc_tmp.coReal2[i] * desc_tmp.coReal2[i]
                + desc_tmp.coImag2[i] * desc_tmp.coImag2[i]);
        }

        // The 11 shape values fill X[21] to X[31], and X[0] stays 0. LearningStart uses the same
        // layout, so both must change together.
        double[] addinfo = MakeAdditionalInfo(boundary_tmp);
        for (i = 0; i < addinfo.Length; i++)
        {
            X[21 + i] = addinfo[i];
        }

        double[] mout = new double[numOutput];
        int[] mtgt = new int[numOutput];
        neural.ExecRecognition(X, u, v, numInput, numHidden, numOutput, mtgt, mout);

        // The first three entries of mtgt are output indexes and so character codes; each score is
        // mout at that index times 100.
        top3_str[0] = ((char)mtgt[0]).ToString();
        top3_str[1] = ((char)mtgt[1]).ToString();
        top3_str[2] = ((char)mtgt[2]).ToString();
        top3_pts[0] = mout[mtgt[0]] * 100;
        top3_pts[1] = mout[mtgt[1]] * 100;
        top3_pts[2] = mout[mtgt[2]] * 100;
    }

    /// <summary>
    /// Rebuilds the outline from harmonics 1 to numDescriptor of desc_tmp and draws it in black
    /// lines on a white bitmap the size of tgtrect plus the 2-pixel margin. Must follow Recognize
    /// on the same boundary_tmp, since N comes from boundary_tmp and the coefficients from
    /// desc_tmp.
    /// </summary>
    public Bitmap GetRestorationBitmap(Rectangle tgtrect)
    {
        int i, j, N;

        N = boundary_tmp.numpts[0];

        double dr, di;

        int margin = 2;
        Bitmap viewBmp;
        viewBmp = new Bitmap(
            tgtrect.Width + 2 * margin, tgtrect.Height + 2 * margin);
        Graphics g = Graphics.FromImage(viewBmp);
        g.Clear(System.Drawing.Color.White);

        double[] nx = new double[MAX_POINT];
        double[] ny = new double[MAX_POINT];
        double[] dx = new double[MAX_POINT];
        double[] dy = new double[MAX_POINT];

        // 表示の座標
        nx[0] = boundary_tmp.x[0, 0];
        ny[0] = boundary_tmp.y[0, 0];

        // 輪郭線ベクトルを計算
        for (j = 0; j < N - 1; j++)
        {
            dx[j] = 0;
            dy[j] = 0;

            // Inverse of the transform in Recognize: each step is the sum over harmonics of
            // coefficient 1 turned by +2πij/N plus coefficient 2 turned by -2πij/N; harmonic 0 is
            // left out.
            for (i = 1; i <= numDescriptor; i++)
            {
                dr = Math.Cos(2.0 * Math.PI * i * j / N);
                di = Math.Sin(2.0 * Math.PI * i * j / N);

                dx[j] += desc_tmp.coReal1[i] * dr - desc_tmp.coImag1[i] * di
                    + desc_tmp.coReal2[i] * dr + desc_tmp.coImag2[i] * di;
                dy[j] += desc_tmp.coReal1[i] * di + desc_tmp.coImag1[i] * dr
                    - desc_tmp.coReal2[i] * di + desc_tmp.coImag2[i] * dr;
            }
        }

        // nx, nyの座標を更新
        for (j = 1; j < N; j++)
        {
            // Points are the running sum of steps from the traced start point, in padded-grid
            // coordinates, so they fit the bitmap with its margin; only N - 1 steps are summed.
            nx[j] = nx[j - 1] + dx[j - 1];
            ny[j] = ny[j - 1] + dy[j - 1];

            float x1 = (float)(nx[j - 1]),
            y1 = (float)(ny[j - 1]),
            x2 = (float)(nx[j]),
            y2 = (float)(ny[j]);

            g.DrawLine(new System.Drawing.Pen(System.Drawing.Color.Black), x1, y1, x2, y2);
        }
        g.Dispose();
        return viewBmp;
    }

    /// <summary>
    /// Copies one box from arrinsparea into a grid with a 2-pixel blank margin, ink as 1, and
    /// traces its outlines into tgtboundary. Example: a 10 × 20 box gives a 14 × 24 grid with the
    /// box at (2, 2).
    /// </summary>
    private void MakeBoundaryData(
        ref Boundary tgtboundary, Rectangle chrect, 
        System.Drawing.Size inspareasz, bool assume_oneland)
    {
        int ii, jj;
        int margin = 2;
        int wid = chrect.Width + 2 * margin;
        int hgt = chrect.Height + 2 * margin;
        int[,] charrect = new int[wid, hgt];
        for (jj = 0; jj < chrect.Height; jj++)
        {
            for (ii = 0; ii < chrect.Width; ii++)
            {
                if (arrinsparea[(chrect.Y + jj) * inspareasz.Width +
                    chrect.X + ii] == 0)
                {
                    charrect[margin + ii, margin + jj] = 1;
                }
                else
                {
                    charrect[margin + ii, margin + jj] = 0;
                }
            }
        }

        // A fresh border grid on each call, so marks from earlier boxes never block tracing.
        int[,] border = new int[wid, hgt];
        TraceBorder(ref tgtboundary, wid, hgt, charrect, border, 
                        assume_oneland);
    }

    /// <summary>
    /// Works like MakeBoundaryData for one box, but also shows the padded binary image in pctbin
    /// and the outlines in pctbound and writes the hole count to lblbound. It traces into
    /// boundary_tmp, so Recognize and GetRestorationBitmap afterwards work on this box. A box
    /// outside the inspection area is ignored.
    /// </summary>
    public void MakeBoundaryImage(Rectangle chrect,
        System.Drawing.Size inspareasz, bool assume_oneland,
        PictureBox pctbin, PictureBox pctbound,
        PictureBox pctrestore, Label lblbound)
    {
        int ii, jj;

        int margin = 2;
        int wid = chrect.Width + 2 * margin;
        int hgt = chrect.Height + 2 * margin;

        if (chrect.X < 0
            || chrect.Y < 0)
        {
            return;
        }
        if (chrect.X + chrect.Width > inspareasz.Width
            || chrect.Y + chrect.Height > inspareasz.Height)
        {
            return;
        }
        int[,] charrect = new int[wid, hgt];

        // binBmp_tmp is replaced here and kept after the call, so SaveFont can write this view as
        // a new font sample.
        if (binBmp_tmp != null)
        {
            binBmp_tmp.Dispose();
        }

        binBmp_tmp = new Bitmap(wid, hgt, 
            System.Drawing.Imaging.PixelFormat.Format24bppRgb);
        Bitmap boundBmp = new Bitmap(wid, hgt);

        // raw image
        Graphics g = Graphics.FromImage(binBmp_tmp);
        g.Clear(System.Drawing.Color.White);
        g.Dispose();
        pctbin.Image = binBmp_tmp; // show orig image
        // boundary image
        Graphics g2 = Graphics.FromImage(boundBmp);
        g2.Clear(System.Drawing.Color.White);
        g2.Dispose();
        pctbound.Image = boundBmp; // show orig image

        // 指定した文字領域について、charrect に、
        // 文字部分 1 / 背景部分 0 のビットイメージ形式で格納する
        for (jj = 0; jj < chrect.Height; jj++)
        {
            for (ii = 0; ii < chrect.Width; ii++)
            {
                if (arrinsparea[(chrect.Y + jj) * inspareasz.Width + 
                    chrect.X + ii] == 0)
                {
                    charrect[margin + ii, margin + jj] = 1;
                    binBmp_tmp.SetPixel(ii + margin, jj + margin,
                        System.Drawing.Color.FromArgb(0, 0, 0));
                }
                else
                {
                    charrect[margin + ii, margin + jj] = 0;
                    binBmp_tmp.SetPixel(ii + margin, jj + margin,
                        System.Drawing.Color.FromArgb(GMAX, GMAX, GMAX));
                }
            }
        }
        // パデイング後のイメージを表示
        pctbin.Image = binBmp_tmp;

        int[,] border = new int[wid, hgt];
        TraceBorder(ref boundary_tmp, wid, hgt, charrect, border, 
                        assume_oneland);
        lblbound.Text = BoundaryToBmp(boundary_tmp, boundBmp);
        pctbound.Image = boundBmp; // show orig image
    }

    /// <summary>
    /// Computes the descriptors of every loaded font sample into fontdesc with the same formula as
    /// Recognize and copies each sample's character name. Must run after OpenFonts and before
    /// LearningStart.
    /// </summary>
    public void MakeDescriptor()
    {
        // フーリエ記述子を求める
        {
            int ii, kk;
            for (int mm = 0; mm < this.numEntry; mm++)
            {
                fontdesc[mm].name = fontbnd[mm].name;

                int nn = fontbnd[mm].numpts[0];
                for (kk = 0; kk <= numDescriptor; kk++)
                {
                    // initialize
                    fontdesc[mm].coReal1[kk] = 0;
                    fontdesc[mm].coImag1[kk] = 0;
                    fontdesc[mm].coReal2[kk] = 0;
                    fontdesc[mm].coImag2[kk] = 0;
                    // Closes the outline as Recognize does; repeating it for each harmonic writes
                    // the same values.
                    fontbnd[mm].x[0, nn] = fontbnd[mm].x[0, 0];
                    fontbnd[mm].y[0, nn] = fontbnd[mm].y[0, 0];

                    for (ii = 0; ii < nn; ii++)
                    {
                        double dx, dy, dr, di;
                        dx = fontbnd[mm].x[0, ii + 1] - fontbnd[mm].x[0, ii];
                        dy = fontbnd[mm].y[0, ii + 1] - fontbnd[mm].y[0, ii];
                        dr = Math.Cos(2.0 * Math.PI * kk * ii / nn);
                        di = Math.Sin(2.0 * Math.PI * kk * ii / nn);
                        fontdesc[mm].coReal1[kk] += dx * dr + dy * di;
                        fontdesc[mm].coImag1[kk] += -dx * di + dy * dr;
                        fontdesc[mm].coReal2[kk] += dx * dr - dy * di;
                        fontdesc[mm].coImag2[kk] += dx * di + dy * dr;
                    }

                    fontdesc[mm].coReal1[kk] /= nn;
                    fontdesc[mm].coImag1[kk] /= nn;
                    fontdesc[mm].coReal2[kk] /= nn;
                    fontdesc[mm].coImag2[kk] /= nn;
                }
            }
        }
    }

    /// <summary>
    /// Builds the training matrix from the loaded samples in the same layout as Recognize's input,
    /// stores the label and picture box for progress output, and starts back-propagation on u and
    /// v. reset_totaliteration clears the count that BackPropCompleted adds numrepeat to.
    /// </summary>
    public void LearningStart(int numrepeat, bool randomize, 
        bool reset_totaliteration,
        ref Label _lblInfo, ref PictureBox _pctErr)
    {
        this.numRepeat = numrepeat;

        if (reset_totaliteration)
        {
            total_iterat = 0;
        }

        int ii,kk;
        for (int jj = 0; jj < numEntry; jj++)
        {
            // The sample's character code is its target output index.
            modelID[jj] = Convert.ToInt32(fontdesc[jj].name);
            for (kk = 1; kk <= numDescriptor; kk++)
            {
                xx[1 + 2 * (kk - 1), jj] = Math.Abs(
                    fontdesc[jj].coReal1[kk] * fontdesc[jj].coReal1[kk]
                    + fontdesc[jj].coImag1[kk] * fontdesc[jj].coImag1[kk]);
                xx[2 + 2 * (kk - 1), jj] = Math.Abs(
                    fontdesc[jj].coReal2[kk] * fontdesc[jj].coReal2[kk]
                    + fontdesc[jj].coImag2[kk] * fontdesc[jj].coImag2[kk]);
            }
        }
        for (int jj = 0; jj < numEntry; jj++)
        {
            // Shape values go to rows 21 to 31, after the 20 descriptor rows.
            double[] addinfo = MakeAdditionalInfo(fontbnd[jj]);
            for (ii = 0; ii < addinfo.Length; ii++)
            {
                xx[21 + ii, jj] = addinfo[ii];
            }
        }

        // lblInfo and pctErr are stored here because BackPropProgressChanged, BackPropCompleted
        // and LearningAbort write to them.
        neural.parent = this;
        lblInfo = _lblInfo;
        pctErr = _pctErr;

        PointF[] errCurve = new PointF[0];
        neural.BackPropagation(ref errCurve,
            learnconst, xx,
            u, v, modelID,
            numEntry, numInput, numHidden, numOutput,
            this.numRepeat, randomize);
    }

    public bool LearningBusy()
    {
        return neural.BgwIsBusy();
    }

    /// <summary>
    /// Writes the stop message to the label stored by LearningStart, lets the window repaint, then
    /// calls neural.BgwStop.
    /// </summary>
    public void LearningAbort()
    {
        lblInfo.Text = "Frame " + (waku + 1).ToString() + " stopped.";
        Application.DoEvents();
        neural.BgwStop();
    }

    // delegateで処理
    public void BackPropProgressChanged(int percentage)
    {
        lblInfo.Text = "Frame " + (waku + 1).ToString() 
            + " learning.. " + percentage.ToString() + "%";
        // Only the label is repainted: pumping messages here would run the next progress report
        // (and the next round) inside this one, deeper each time, until the stack overflows when
        // a small font learns fast.
        lblInfo.Refresh();
    }

    // delegateで処理
    public void BackPropCompleted(PointF[] eps)
    {
        // eps is the error curve, with iteration on X and error on Y; its last point is the final
        // error.
        lblInfo.Text = "Frame " + (waku + 1).ToString() 
            + " completed.\r\n" + "Error: " + eps[eps.Length - 1].Y.ToString();

        int nn;
        PointF[] myeps = new PointF[eps.Length];

        // Errors are plotted as log10.
        for (nn = 0; nn < eps.Length; nn++)
        {
            myeps[nn].X = eps[nn].X;
            myeps[nn].Y = (float)(Math.Log10(eps[nn].Y));
        }

        Graphics g = Graphics.FromImage(pctErr.Image);
        Pen p = new System.Drawing.Pen(System.Drawing.Color.Blue, 1);

        float cx, cy;
        // Scales X so the last iteration reaches the right edge, and Y so the range from first to
        // last error fills the height, with the last at the bottom. Example: errors 1.0 to 0.01
        // give logs 0 and -2; on a 100-pixel box cy is 50, so the first point lands at 0 and the
        // last at 100.
        cx = pctErr.Width / (myeps[myeps.Length - 1].X);
        cy = pctErr.Height / (myeps[0].Y - myeps[eps.Length - 1].Y);
        for (nn = 0; nn < myeps.Length; nn++)
        {
            myeps[nn].X = myeps[nn].X * cx;
            myeps[nn].Y = pctErr.Height -
                (-myeps[myeps.Length - 1].Y + myeps[nn].Y) * cy;
        }

        g.Clear(Color.White);
        g.DrawLines(p, myeps);
        pctErr.Invalidate();
        g.Dispose();

        // Stored for current_eps and the weight file; the iteration count grows by the requested
        // repeats.
        now_eps = eps[eps.Length - 1].Y;
        total_iterat += this.numRepeat;

        // parentfunc must be set with SetLearningCompletedCallbackDelegate before training
        // finishes.
        parentfunc(waku);
    }

    /// <summary>
    /// Computes the 11 shape values for a character from its outlines, mostly from the outer
    /// outline in slot 0 and its bounding box; LearningStart and Recognize put them at inputs 21 to
    /// 31.
    /// </summary>
    private double[] MakeAdditionalInfo(Boundary boundary_info)
    {
        double[] addinfo = new double[this.numAdditionalInfo];
        //                                                         0
        int minx = MAX_IMGSZ;
        int maxx = 0;
        int miny = MAX_IMGSZ;
        int maxy = 0;
        int ii;
        // Bounding box of the outer outline, in grid coordinates.
        for (ii = 0; ii < boundary_info.numpts[0]; ii++)
        {
            if (boundary_info.x[0, ii] < minx)
            {
                minx = boundary_info.x[0, ii];
            }
            if (boundary_info.x[0, ii] > maxx)
            {
                maxx = boundary_info.x[0, ii];
            }
            if (boundary_info.y[0, ii] < miny)
            {
                miny = boundary_info.y[0, ii];
            }
            if (boundary_info.y[0, ii] > maxy)
            {
                maxy = boundary_info.y[0, ii];
            }
        }
        double symcoef=5;

        // With exactly two outlines, value 0 is the hole's vertical center relative to the box, 0
        // at the top and 1 at the bottom; otherwise it is -0.1 for one outline and -0.2 for none
        // or more than two. All are scaled by 5. Example: box y 2 to 22 and hole y 4 to 10 give
        // center 7 and 0.25, then 1.25.
        if (boundary_info.numbounds == 2)
        {
            int tmpmin = MAX_IMGSZ;
            int tmpmax = 0;
            for (ii = 0; ii < boundary_info.numpts[1]; ii++)
            {
                if (boundary_info.y[1, ii] < tmpmin)
                {
                    tmpmin = boundary_info.y[1, ii];
                }
                if (boundary_info.y[1, ii] > tmpmax)
                {
                    tmpmax = boundary_info.y[1, ii];
                }
            }
            int ctr_y = (tmpmin + tmpmax) / 2;
            addinfo[0] = (ctr_y - miny) / (double)(maxy - miny);
        }
        else if (boundary_info.numbounds == 1)
        {
            addinfo[0] = 0 - 0.1;
        }
        else
        {
            addinfo[0] = 0 - 0.2;
        }
        addinfo[0] *= symcoef;
        //                                                         1,2

        int ttlx = 0;
        int ttly = 0;
        // Values 1 and 2 sum the coordinates of all outlines, but divide by the point count of the
        // outer outline only, then by the box width or height.
        for (int jj = 0; jj < boundary_info.numbounds; jj++)
        {
            for (ii = 0; ii < boundary_info.numpts[jj]; ii++)
            {

                ttlx += boundary_info.x[jj, ii];
                ttly += boundary_info.y[jj, ii];
            }
        }
        double cxcoef = 1;
        double cycoef = 1;
        addinfo[1] = ttlx / (double)(boundary_info.numpts[0]) / (maxx - minx) * cxcoef;
        addinfo[2] = ttly / (double)(boundary_info.numpts[0]) / (maxy - miny) * cycoef;
        //                                                         3,4,5,6
        int ddx, ddy;
        int dst;
        int len_tl, len_bl, len_tr, len_br;
        len_tl = MAX_IMGSZ;
        len_tr = MAX_IMGSZ;
        len_bl = MAX_IMGSZ;
        len_br = MAX_IMGSZ;
        // Each value is the smallest squared distance from the outer contour to one corner of the
        // bounding box. Each is divided by the box area and scaled by 10.
        for (ii = 0; ii < boundary_info.numpts[0]; ii++)
        {
            ddx = minx - boundary_info.x[0, ii];
            ddy = miny - boundary_info.y[0, ii];
            dst = ddx * ddx + ddy * ddy;
            if (len_tl > dst)
            {
                len_tl = dst;
            }
            ddx = maxx - boundary_info.x[0, ii];
            ddy = miny - boundary_info.y[0, ii];
            dst = ddx * ddx + ddy * ddy;
            if (len_tr > dst)
            {
                len_tr = dst;
            }
            ddx = minx - boundary_info.x[0, ii];
            ddy = maxy - boundary_info.y[0, ii];
            dst = ddx * ddx + ddy * ddy;
            if (len_bl > dst)
            {
                len_bl = dst;
            }
            ddx = maxx - boundary_info.x[0, ii];
            ddy = maxy - boundary_info.y[0, ii];
            dst = ddx * ddx + ddy * ddy;
            if (len_br > dst)
            {
                len_br = dst;
            }
        }

        double cl1 = 10;
        double cl2 = 10;
        double cl3 = 10;
        double cl4 = 10;
        int deltax = maxx - minx;
        int deltay = maxy - miny;
        // Example: a 10 × 20 box has area 200; a nearest point 3 and 4 away from a corner gives 25
        // / 200 × 10 = 1.25, and an outline through the corner gives 0.
        int boxArea = deltax * deltay;
        addinfo[3 + 0] = len_tl / (double)boxArea * cl1;
        addinfo[3 + 1] = len_tr / (double)boxArea * cl2;
        addinfo[3 + 2] = len_bl / (double)boxArea * cl3;
        addinfo[3 + 3] = len_br / (double)boxArea * cl4;
        //                                                         7,8,9,10
        double[] spinfo = new double[4];
        int spsum, spcnt;
        {
            int targx;
            spsum = 0;
            spcnt = 0;
            // Values 7 and 8 are the mean y of outer points in the columns a quarter and three
            // quarters across the box, relative to the box height; 9 and 10 are the mean x in the
            // rows a quarter and three quarters down, relative to the width. Example: minx 2 and
            // maxx 12 give columns 4 and 9.
            targx = minx + (int)((maxx - minx) / 4.0);
            for (ii = 0; ii < boundary_info.numpts[0]; ii++)
            {
                if (boundary_info.x[0, ii] == targx)
                {
                    spsum += boundary_info.y[0, ii];
                    spcnt++;
                }
            }
            spinfo[0] = ((spsum / (double)spcnt) - miny) / (maxy - miny);
        }
        {
            int targx;
            spsum = 0;
            spcnt = 0;
            targx = minx + (int)((maxx - minx) * 3 / 4.0);
            for (ii = 0; ii < boundary_info.numpts[0]; ii++)
            {
                if (boundary_info.x[0, ii] == targx)
                {
                    spsum += boundary_info.y[0, ii];
                    spcnt++;
                }
            }
            spinfo[1] = ((spsum / (double)spcnt) - miny) / (maxy - miny);
        }
        {
            int targy;
            spsum = 0;
            spcnt = 0;
            targy = miny + (int)((maxy - miny) / 4.0);
            for (ii = 0; ii < boundary_info.numpts[0]; ii++)
            {
                if (boundary_info.y[0, ii] == targy)
                {
                    spsum += boundary_info.x[0, ii];
                    spcnt++;
                }
            }
            spinfo[2] = ((spsum / (double)spcnt) - minx) / (maxx - minx);
        }
        {
            int targy;
            spsum = 0;
            spcnt = 0;
            targy = miny + (int)((maxy - miny) * 3 / 4.0);
            for (ii = 0; ii < boundary_info.numpts[0]; ii++)
            {
                if (boundary_info.y[0, ii] == targy)
                {
                    spsum += boundary_info.x[0, ii];
                    spcnt++;
                }
            }
            spinfo[3] = ((spsum / (double)spcnt) - minx) / (maxx - minx);
        }
        double cs1 = 1;
        double cs2 = 1;
        double cs3 = 1;
        double cs4 = 1;
        addinfo[7 + 0] = spinfo[0] * cs1;
        addinfo[7 + 1] = spinfo[1] * cs2;
        addinfo[7 + 2] = spinfo[2] * cs3;
        addinfo[7 + 3] = spinfo[3] * cs4;

        return addinfo;
    }
    /// <summary>
    /// Returns the working array itself, so a caller's changes reach later recognition.
    /// </summary>
    public byte[] GetArrInspeArea()
    {
        return arrinsparea;
    }
    public string[] GetRecogChar()
    {
        return recogchar;
    }
    public System.Drawing.Rectangle[] GetCharRectangles() 
    { 
        return charrect; 
    }
    public int[] GetCharRectangleOrder() 
    { 
        return charrect_order; 
    }
    public int[] GetCharRectangleExcl() 
    { 
        return charrect_excl; 
    }
    public float[] GetMatchPts() 
    { 
        return matchpts; 
    }
    public int[] GetBoundaryLen()
    {
        return boundlen;
    }

    /// <summary>
    /// Writes binBmp_tmp, the last view from MakeBoundaryImage or the last font sample loaded, to
    /// fname.
    /// </summary>
    public bool SaveFont(string fname)
    {
        binBmp_tmp.Save(fname);
        return false;
    }

    /// <summary>
    /// Writes a 24-byte header (three floats, three ints), then u as (numHidden + 1) × (numInput +
    /// 1) = 31 × 32 doubles with the hidden index outer, then v as numOutput × (numHidden + 1) =
    /// 256 × 31 doubles with the output index outer: 24 + 8928 × 8 = 71,448 bytes. Returns false on
    /// success and true after showing an error.
    /// </summary>
    public bool SaveWeightData(string fname)
    {
        FileStream fs;
        BinaryWriter writer;
        fs = new FileStream(fname, FileMode.Create, FileAccess.Write);
        writer = new BinaryWriter(fs);
        try
        {
            writer.Write(now_eps);
            writer.Write(reserved_f0);
            writer.Write(reserved_f1);
            writer.Write(total_iterat);
            writer.Write(reserved_i0);
            writer.Write(reserved_i1);

            int jj;
            for (int h = 0; h <= numHidden; h++)
            {
                for (jj = 0; jj <= numInput; jj++)
                {
                    writer.Write(u[jj, h]);
                }
            }
            for (int i = 0; i < numOutput; i++)
            {
                for (int h = 0; h <= numHidden; h++)
                {
                    writer.Write(v[h, i]);
                }
            }
            writer.Close();
        }
        catch (Exception er)
        {
            MessageBox.Show(er.Message);
            writer.Close();
            return true;
        }
        return false;
    }

    /// <summary>
    /// Reads the file in the order SaveWeightData writes it, so any change to one must match the
    /// other. Returns true when the file is missing or a read fails and false on success; values
    /// read before a failure stay in place.
    /// </summary>
    public bool OpenWeightData(string fname)
    {
        FileStream fs;
        BinaryReader br;
        int i, h, j;
        if (System.IO.File.Exists(fname))
        {
            fs = new FileStream(fname, FileMode.Open, FileAccess.Read);
            br = new BinaryReader(fs);
            try
            {
                now_eps = br.ReadSingle();
                reserved_f0 = br.ReadSingle();
                reserved_f1 = br.ReadSingle();
                total_iterat = br.ReadInt32();
                reserved_i0 = br.ReadInt32();
                reserved_i1 = br.ReadInt32();

                for (h = 0; h <= numHidden; h++)
                {
                    for (j = 0; j <= numInput; j++)
                    {
                        u[j, h] = br.ReadDouble();
                    }
                }
                for (i = 0; i < numOutput; i++)
                {
                    for (h = 0; h <= numHidden; h++)
                    {
                        v[h, i] = br.ReadDouble();
                    }
                }
                br.Close();
            }
            catch (Exception)
            {
                br.Close();
                return true;
            }
        }
        else
        {
            return true;
        }
        return false;
    }
}
