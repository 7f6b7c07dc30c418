/*
 * Holds the inspection settings and stores them as XML. CModel reads a file into a CModelParam
 * with XmlSerializer and writes one back. CModelParam carries camera exposure and gain,
 * image-saving and rotation options, and an array of COcrParam entries, each pointing to a
 * PreProcessParam and a FilterSortParam. XmlSerializer creates each object with its parameterless
 * constructor before filling in the elements it finds, so the initializers and constructors here
 * give the values that fields absent from the file keep.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Xml.Serialization;
using System.IO;

class CModel
{
    /// <summary>
    /// On any read or parse failure this shows the error and returns default settings with exactly
    /// one ocrpar entry. Its ppp and fsp are set, so callers can index ocrpar[0] without checking.
    /// The stream is closed even if Deserialize throws.
    /// </summary>
    public CModelParam LoadModelParam(String filename)
    {
        CModelParam mp;
        // デシリアライズして読みこみます。
        try
        {
            // A successful load whose XML has no ocrpar element leaves ocrpar null, and an entry
            // without ppp or fsp leaves those null, unlike the failure path below; callers reading
            // a file must cope with that.
            XmlSerializer serializer = new XmlSerializer(typeof(CModelParam));
            using (FileStream fs = new FileStream(filename, FileMode.Open))
            {
                mp = (CModelParam)serializer.Deserialize(fs);
            }
            return mp;
        }
        catch (System.Exception ex)
        {
            MessageBox.Show(ex.Message);
            mp = new CModelParam();
            mp.ocrpar = new COcrParam[1];               // ocrpar は必ず１つは初期化
            mp.ocrpar[0] = new COcrParam();
            mp.ocrpar[0].ppp = new PreProcessParam();
            mp.ocrpar[0].fsp = new FilterSortParam();
            return mp;      // エラーが発生すれば空のクラスを返す
        }
    }

    /// <summary>
    /// Returns 0 on success and -1 after showing the error message; FileMode.Create replaces an
    /// existing file of the same name.
    /// </summary>
    public Int32 SaveModelParam(CModelParam mp, String filename)
    {

        try
        {
            // シリアライズ
            XmlSerializer serializer = new XmlSerializer(typeof(CModelParam));
            FileStream fs = new FileStream(filename, FileMode.Create);
            serializer.Serialize(fs, mp);
            fs.Close();
            return 0;
        }
        catch (System.Exception ex)
        {
            MessageBox.Show(ex.Message);
            return -1;      // エラーが発生
        }
    }
}

public class CModelParam
{
    //--------------------- ＩＯの基本設定
    public float exposure = 10.0f;
    public float gain = 1.0f;

    public string timetable;                // 撮影タイムテーブル
    public bool chkSaveNG = true;         // 常にNG画像を保存する
    public bool chkSaveOK = false;          // 常にOK画像を保存する

    //-------------------- 前処理
    // 水平反転
    public bool chkFlipH = false;             // 水平反転する
    // 回転
    public bool chkRotation = false;          // 回転を有効
    /// <summary>
    /// The three rotation choices are independent fields, and nothing in these classes keeps
    /// exactly one of them true; rdoRot90 starts true.
    /// </summary>
    public bool rdoRot90 = true;
    public bool rdoRot180 = false;            // 回転180deg
    public bool rdoRot270 = false;            // 回転270deg
    public bool chkSingleFont = true;           //位置検出用
    public bool chkZure = false;                //位置ズレ結果に反映

    //-------------------検査ルーチン
    public COcrParam[] ocrpar;                 // ROIのパラメタを配列化
}

public class COcrParam
{
    /// <summary>
    /// The constructor leaves ppp and fsp null, so code that builds a COcrParam must create both
    /// before use, as LoadModelParam's failure path does.
    /// </summary>
    public COcrParam()
    {
        cboFunc = 0;            // 選択した処理
        chkmultippp = false;    // すべての２値化手法について検査するOP
        txtocrjudge = "ocr text";
        fontname = "";
    }
    /// <summary>
    /// Starts as an empty rectangle at (0,0) with zero size until it is set or loaded.
    /// </summary>
    public Rectangle insparea = new Rectangle();          // 検査領域
    public int cboFunc;         // この検査が行う処理
    public String txtocrjudge;  // 一致すべきOCR出力

    public bool chkmultippp;    // 複数の２値化手法についてチェックする
    public PreProcessParam ppp;
    public String fontname;     // フォント名

    public FilterSortParam fsp;
}

public class PreProcessParam
{
    /// <summary>
    /// cbodilero is already allocated by its field initializer when element 0 is set here. The
    /// array sizes from the initializers hold for new objects; after a load, an array present in
    /// the XML replaces the initial one, so its length follows the file.
    /// </summary>
    public PreProcessParam()
    {
        invert_bw = false;
        binmode = pub.PPPAR_BINMODE_FIXED;
        cbodilero[0] = 0;
    }

    public bool invert_bw;
    public int binmode;                  // 二値化手法
    public int[] local_width = new int[1];
    public int[] fixed_thresh = new int[1];
    public int[] local_sens = new int[1];
    public int[] cbodilero = new int[OcrPub.NUM_DILERO];
    public int[] txtretry_thresh = new int[OcrPub.NUM_RETRY_THRESH];
}

public class FilterSortParam
{
    /// <summary>
    /// The defaults give whole strings and half-width alphanumerics a 20 to 100 pixel range in
    /// width and height, periods 10 to 20 high and 10 to 50 wide, and shuui 0 to 100000;
    /// h_doublesize is not set here and stays false.
    /// </summary>
    public FilterSortParam()
    {
        shuui_min = 0;
        min_width = 20;             // 矩形剥離した文字列全体の最小矩形幅
        max_width = 100;
        min_height = 20;            // 〃高さ
        max_height = 100;
        period_min_height = 10;
        period_max_height = 20;
        period_min_width = 10;
        period_max_width = 50;
        an_min_width = 20;          // 〃半角英数の矩形幅
        an_max_width = 100;
        an_min_height = 20;         // 〃高さ
        an_max_height = 100;
        shuui_max = 100000;

        search_string = true;

        search_periodhyphen = true;

        timestring = "";
    }
    public int shuui_min;
    public int min_width;           // 矩形剥離した文字列全体の最小矩形幅
    public int max_width;
    public int min_height;          // 〃矩形高さ
    public int max_height;
    public int period_min_height;
    public int period_max_height;
    public int period_min_width;    // 矩形剥離した半角英数記号の最小矩形幅
    public int period_max_width;
    public int an_min_width;        // 矩形剥離した半角英数の最小矩形幅
    public int an_max_width;
    public int an_min_height;       // 〃矩形高さ
    public int an_max_height;

    public int shuui_max;            // 矩形剥離した文字列全体の最大周囲長

    public Boolean search_string;       // これが検査個所だということを確定させる

    public Boolean search_periodhyphen; // ピリオドとハイフンも解析対象にする
    public Boolean h_doublesize;        // 横幅２倍サイズのフォント: 左右に分かれた文字片を１文字として検出する
    public string timestring;
}
