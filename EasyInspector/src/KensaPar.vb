''' <summary>
''' Holds one inspection item's settings as fields, with no methods or behaviour of its own. Callers
''' fill and read the fields directly, so validation, parsing of the numbers kept as text, and
''' consistency between related flags all happen outside this class. Field initialisers run on each
''' New, so every instance starts with the same defaults; fields without one take the type defaults
''' (False, 0, Nothing, or a Point at 0,0). A KensaPar is a class and is passed by reference, so two
''' variables holding the same instance see each other's changes.
''' </summary>
Public Class KensaPar
    ''' <summary>
    ''' Nothing until assigned, like the String fields in this record without an initialiser.
    ''' </summary>
    Public kensamei As String
    ''' <summary>
    ''' Defaults to True while the specified-colour flag on the next line stays False, so a new
    ''' instance starts in the first method. The two are separate Booleans, and nothing here stops
    ''' both being True or both being False.
    ''' </summary>
    Public kenshutuhoushiki_master As Boolean = True                        '基本検査：測定方式:出力以外
    Public kenshutuhoushiki_shiteishoku As Boolean                          '基本検査：測定方式:指定色
    ''' <summary>
    ''' Shift correction starts enabled and rotation correction starts disabled. The two flags are
    ''' independent, so both can be on at once.
    ''' </summary>
    Public ichiawase_shift As Boolean = True                                '基本検査：OFFSET補正:上下左右
    Public ichiawase_rot As Boolean                                         '基本検査：OFFSET補正:回転
    ''' <summary>
    ''' All four target flags start True, so a fresh record inspects every target until a caller
    ''' clears some of them.
    ''' </summary>
    Public kensataishou_red As Boolean = True                               '基本検査：検査対象：赤
    Public kensataishou_green As Boolean = True                             '基本検査：検査対象：緑
    Public kensataishou_blue As Boolean = True                              '基本検査：検査対象：青
    Public kensataishou_all As Boolean = True                               '基本検査：検査対象：全発光
    ''' <summary>
    ''' Explicitly set to 0, the same value an Integer field would get without an initialiser.
    ''' </summary>
    Public pixelkyoyou_red As Integer = 0                                    '基本検査：１ビット共用:赤
    Public pixelkyoyou_green As Integer = 0                                  '基本検査：１ビット共用：緑
    Public pixelkyoyou_blue As Integer = 0                                   '基本検査：１ビット共用：青
    Public txtToleL As Single                                               '基本検査：検出しきい：下
    Public txtToleU As Single                                               '基本検査：検出しきい：上
    ''' <summary>
    ''' Unlike the Single thresholds just above, these bounds are kept as text. They are Nothing
    ''' until assigned, a reader must parse them, and nothing here checks that they hold numbers.
    ''' </summary>
    Public txtNGStrL As String                                              '基本検査：ＮＧ濃度幅：下
    Public txtNGStrU As String                                              '基本検査：ＮＧ濃度幅：上
    Public matchlevel As Integer                                             '基本検査：マッチレベル
    ''' <summary>
    ''' Three rectangles, each stored as four separate Integer edges rather than as a Rectangle. All
    ''' edges start at 0, and nothing keeps left at or below right or top at or below bottom.
    ''' </summary>
    Public rect0_l As Integer                                               '基本検査：矩形０：左
    Public rect0_t As Integer                                               '基本検査：矩形０：上
    Public rect0_r As Integer                                               '基本検査：矩形０：右
    Public rect0_b As Integer                                               '基本検査：矩形０：下
    Public rect1_l As Integer                                               '基本検査：矩形１：左
    Public rect1_t As Integer                                               '基本検査：矩形１：上
    Public rect1_r As Integer                                               '基本検査：矩形１：右
    Public rect1_b As Integer                                               '基本検査：矩形１：下
    Public rect2_l As Integer                                               '基本検査：矩形２：左
    Public rect2_t As Integer                                               '基本検査：矩形２：上
    Public rect2_r As Integer                                               '基本検査：矩形２：右
    Public rect2_b As Integer                                               '基本検査：矩形２：下
    ''' <summary>
    ''' The frame starts as a zero-size box at the origin, because all four edges default to 0.
    ''' </summary>
    Public waku_left As Integer                                             '基本検査：検査枠：左
    Public waku_right As Integer                                            '基本検査：検査枠：右
    Public waku_top As Integer                                              '基本検査：検査枠：上
    Public waku_bottom As Integer                                           '基本検査：検査枠：下
    ''' <summary>
    ''' The percentage is kept even while the flag is off and starts at 0, so switching the flag on
    ''' later reuses whatever value was last stored.
    ''' </summary>
    Public chk_elliptic_waku As Boolean                                     '基本検査：楕円検査枠使用フラグ
    Public nud_ellip_perc As Decimal                                        '基本検査：楕円検査枠　パーセント
    ''' <summary>
    ''' Friend members are visible only inside the same assembly, unlike the Public settings around
    ''' them. The arrays here are Nothing until a caller allocates them, so readers must check
    ''' before indexing.
    ''' </summary>
    Friend AlignmentEnabled As Boolean
    Friend AlignmentIndices() As Integer
    ''' <summary>
    ''' A jagged array: each outer entry is its own Point array. Each inner array can differ in
    ''' length and is Nothing until it is allocated separately.
    ''' </summary>
    Friend BoundaryPoints()() As System.Drawing.Point
    Friend SelectedIndices() As Integer
    Public masklayer As Integer                                             '基本検査：マスク層数（回転・上下左右シフト補正実施時に使用）
    ''' <summary>
    ''' Each component is a Byte, so it ranges from 0 to 255. The default colour is 0,0,0 on all
    ''' three channels.
    ''' </summary>
    Public shiteishoku_r As Byte                                            '基本検査：指定色値：赤
    Public shiteishoku_g As Byte                                            '基本検査：指定色値：緑
    Public shiteishoku_b As Byte                                            '基本検査：指定色値：青
    ''' <summary>
    ''' Two independent flags for one choice. Both start False, so neither mode is selected on a new
    ''' instance.
    ''' </summary>
    Public shiteishoku_konoiro As Boolean                                   '基本検査：除かれる色
    Public shiteishoku_konoiroigai As Boolean                               '基本検査：この色以外
    ''' <summary>
    ''' None of the three options starts checked. A reader has to cope with all three being False,
    ''' and with more than one being True, since nothing here makes them exclusive.
    ''' </summary>
    Public rdo_small_appear_checked As Boolean                              '基本検査：出力判定以外：小さい出力
    Public rdo_small_disappear_checked As Boolean                           '基本検査：出力判定以外：小さい消滅
    Public rdo_small_both_checked As Boolean                                '基本検査：出力判定以外：小さい出力＆小さい消滅
    Public nudjudgdetec_noiseelim As Decimal                                '基本検査：検出小出力規則に従い小さい出力判定のサイズから差し引く画素
    ''' <summary>
    ''' The size and count bounds are Decimal and all start at 0, so each minimum equals its maximum
    ''' until assigned. Nothing here keeps them in order.
    ''' </summary>
    Public chkjudgblob_enable As Boolean                                    '基本検査：円形サイズ判定の有効フラグ
    Public nudjudgblob_szmin As Decimal                                     '基本検査：円形サイズ下
    Public nudjudgblob_szmax As Decimal                                     '基本検査：円形サイズ上
    Public nudjudgblob_cntmin As Decimal                                    '基本検査：画素数下
    Public nudjudgblob_cntmax As Decimal                                    '基本検査：画素数上
    Public chkcountmode As Boolean                                          '基本検査：カウントモード有効
    Public chkcountszmin As Boolean                                         '基本検査：分割小
    ''' <summary>
    ''' These percentages default to 1 rather than 0, unlike most numeric fields in this record.
    ''' </summary>
    Public nudcountszmin_perc As Decimal = 1                                '基本検査：分割小
    Public chkcountszmax As Boolean                                         '基本検査：分割大
    Public nudcountszmax_perc As Decimal = 1                                '基本検査：分割大
    ''' <summary>
    ''' A plain Integer with no named values here; a new instance starts in mode 0.
    ''' </summary>
    Public inspmode As Integer
    Public da_chk_seifuhanten As Boolean                                    '寸法検査：正負反転
    ''' <summary>
    ''' Unlike most String fields in this record, this one has a non-empty default, so it is never
    ''' Nothing on a freshly created instance.
    ''' </summary>
    Public da_itemname As String = "pxalb.bmp"                              '寸法検査：測定項目名称
    Public da_cbo_edgekando As Integer                                      '寸法検査：エッジ検出レベル
    Public da_cbo_edgesurudosa As Integer                                   '寸法検査：エッジの鋭さ
    Public da_rdo_calcwidth As Boolean                                      '寸法検査：幅の定義
    Public da_rdo_calccenter As Boolean                                     '寸法検査：中心位置の定義
    Public da_chk_calcdiff As Boolean                                       '寸法検査：平行なエッジペアの中心位置間隔も測長
    Public da_chk_calccross As Boolean                                      '寸法検査：直交エッジ間の垂直距離を測長
    ''' <summary>
    ''' Both the pixel setting and the crossing-line setting start at 1.
    ''' </summary>
    Public da_nud_minus As Integer = 1                                      '寸法検査：マイナス用水平ライン　−ピクセル
    Public da_nud_crossline As Integer = 1                                  '寸法検査：直交するエッジ検出ライン（角度）
    Public da_chk_jud_a As Boolean                                          '寸法検査：判定対象Ａ
    Public da_chk_jud_x As Boolean                                          '寸法検査：判定対象Ｘ
    Public da_chk_jud_y As Boolean                                          '寸法検査：判定対象Ｙ
    ''' <summary>
    ''' Each axis has its own out-of-range flag and its own pair of limits below. All three flags
    ''' start False.
    ''' </summary>
    Public da_chk_outrange_x As Boolean                                     '寸法検出：ＯＮ範囲外判定
    Public da_chk_outrange_y As Boolean                                     '寸法検出：ＯＮ範囲外判定
    Public da_chk_outrange_a As Boolean                                     '寸法検出：ＯＮ範囲外判定
    ''' <summary>
    ''' The limits are text. X and Y default to 0 through 9999, and the angle defaults to -180
    ''' through 180, a span of 360. A reader must convert them, and nothing here checks that the low
    ''' limit is below the high limit.
    ''' </summary>
    Public da_txt_range_xl As String = "0"                                  '寸法検出：正常範囲下限
    Public da_txt_range_xh As String = "9999"                               '寸法検出：正常範囲上限
    Public da_txt_range_yl As String = "0"                                  '寸法検出：正常範囲下限
    Public da_txt_range_yh As String = "9999"                               '寸法検出：正常範囲上限
    Public da_txt_range_al As String = "-180"                               '寸法検出：正常範囲下限
    Public da_txt_range_ah As String = "180"                                '寸法検出：正常範囲上限
    ''' <summary>
    ''' Starts at 1, so scaling a pixel length by it leaves the number unchanged; for example, 25 px
    ''' times 1 is 25. Storing a calibration replaces this value.
    ''' </summary>
    Public da_lencalib As Single = 1                                        '寸法検検：測長キャリブレーション(ミリmm/Pix)
    ''' <summary>
    ''' Comparison mode and alignment method are each spread over separate Booleans that all start
    ''' False. A new instance therefore has no mode selected until a caller sets one.
    ''' </summary>
    Public compmode_rgb As Boolean                                          '位置合わせ：比較モード：RGB
    Public compmode_hsv As Boolean                                          '位置合わせ：比較モード：HSV
    Public algn_omakase As Boolean                                          '位置合わせ：テンプレートマッチングで微調整
    Public algn_none As Boolean                                             '位置合わせ：なし
    Public algn_maewakutekiyou As Boolean                                   '位置合わせ：前回検出枠に位置調整
    ''' <summary>
    ''' Starts at 0 on a new instance; the -1 value its comment describes has to be assigned
    ''' explicitly.
    ''' </summary>
    Public algn_tab_idx As Integer                                          '位置合わせ：内部状態用　前回実行方法のTabインデックス（-1:未実行）
    Public algn_waku_pattern As Boolean                                     '位置合わせ：テンプレートマッチング／輪郭抽出：パタン位置
    Public algn_waku_edge As Boolean                                        '位置合わせ：テンプレートマッチング／輪郭抽出：エッジ位置
    ''' <summary>
    ''' The search range starts at 0 and carries no range check here.
    ''' </summary>
    Public algn_schrange As Integer                                         '位置合わせ：テンプレートマッチング／探索範囲
    Public extal_chkenable As Boolean                                       '自動外接処理：有効
    ''' <summary>
    ''' Stores an enum value as a plain Integer, so converting it back to the enum is left to
    ''' readers. Any Integer can be held, including values with no matching member.
    ''' </summary>
    Public extal_rdo2d360_select As Integer                                 '自動外接処理：二値化／２６０度同時計算（INT:kkomem_twobin2d360にenum値を格納）
    Public extal_chkextalnumber As Boolean                                  '自動外接処理：輪郭抽出による自動外接検査枠数チェック
    ''' <summary>
    ''' Both count limits start at 0, and nothing here keeps the minimum at or below the maximum.
    ''' </summary>
    Public extal_nudextalnumber_min As Integer                              '自動外接処理：輪郭抽出による自動外接検査枠数下
    Public extal_nudextalnumber_max As Integer                              '自動外接処理：輪郭抽出による自動外接検査枠数上
    Public al360_chkmanual As Boolean                                       '位置合わせ：２６０度計算：手動設定
    ''' <summary>
    ''' The binarisation threshold is a plain Integer, so no 0 to 255 range is enforced here.
    ''' </summary>
    Public al360_binthresh As Integer                                       '位置合わせ：２６０度計算：２値化しきい
    Public al360_chk_bwreverse As Boolean                                   '位置合わせ：２６０度計算：白黒反転
    Public al360_chk_rotalgn As Boolean                                     '位置合わせ：２６０度計算：回転も
    Public al360_chk_finematch As Boolean                                   '位置合わせ：２６０度計算：最終テンプレートマッチング
    Public al360_chk_redtgt As Boolean                                      '位置合わせ：２６０度計算：赤色を対象
    Public al360_cbocoincidence As Integer                                  '位置合わせ：２６０度計算：パーセント一致下限エリア
    Public al360_chkkosuu As Boolean                                        '位置合わせ：２６０度計算：有効フラグ
    ''' <summary>
    ''' Defaults to 1, while the two-dimensional count field further down defaults to 100.
    ''' </summary>
    Public al360_nudkosuu As Integer = 1                                    '位置合わせ：２６０度計算：個数
    ''' <summary>
    ''' More state visible only within the assembly. ExtractedIndices is Nothing until allocated.
    ''' AnchorPoint is a Point structure, so it starts at 0,0 and is copied whenever it is assigned.
    ''' </summary>
    Friend ExtractedIndices() As Integer
    Friend AnchorPoint As System.Drawing.Point
    Friend FirstOffset As Integer
    Friend SecondOffset As Integer
    Friend AlignmentPending As Boolean
    Public al2d_cbocoincidence As Integer                           '位置合わせ：２次元／パーセント
    Public al2d_cboaccu As Integer                                  '位置合わせ：２次元／マージン
    Public al2d_cbofineness As Integer                              '位置合わせ：２次元／精度
    Public al2d_chkkosuu As Boolean                                 '位置合わせ：２次元／自動計算：有効フラグ
    ''' <summary>
    ''' Defaults to 100, compared with 1 for the earlier count field.
    ''' </summary>
    Public al2d_nudkosuu As Integer = 100                           '位置合わせ：２次元／自動計算：個数
    Public al2d_chkmanual As Boolean                                '位置合わせ：２次元／手動設定
    Public al2d_chkshadingcorr As Boolean                           '位置合わせ：　シェーディング補正を行う（２次元テンプレートマッチング時利用可）
    Public pr_tab_idx As Integer                                    '分布：プロファイルタブインデックス（立上・立下計算の基準）
    ''' <summary>
    ''' Plot width starts at 1. Plot colour, on the next line, is an Integer and starts at 0.
    ''' </summary>
    Public pr_nudplotwidth As Integer = 1                           '分布：プロット幅
    Public pr_pctplotcolor As Integer                               '分布：プロット色
    ''' <summary>
    ''' Five separate flags choose the width method, all False at first. The percentage and
    ''' fixed-count values below are stored no matter which flag is set.
    ''' </summary>
    Public pr_rdoT_FWHM As Boolean                                  '分布：閾値・立上計算：１／２幅
    Public pr_rdoT_e As Boolean                                     '分布：閾値・立上計算：１／ｅ幅
    Public pr_rdoT_e2 As Boolean                                    '分布：閾値・立上計算：１／ｅ^２幅
    Public pr_rdoT_perc As Boolean                                  '分布：閾値・立上計算：パーセント幅
    Public pr_rdoT_fixedcount As Boolean                            '分布：閾値・立上：固定カウント
    Public pr_txtT_perc As Single                                   '分布：閾値・立上計算：パーセント
    ''' <summary>
    ''' Int64 lets a count go past 2,147,483,647, the Integer limit. For example, a total of
    ''' 3,000,000,000 fits here but would overflow an Integer field.
    ''' </summary>
    Public pr_txtT_fixedcount As Int64                              '分布：閾値・積み上げ空のカウント数
    Public pr_rdoP_peak As Boolean                                  '分布：波形ピーク
    Public pr_rdoP_frame As Boolean                                 '分布：プロファイル：シェーディング補正結果を含む矩形の範囲
    Public pr_rdoP_gravity As Boolean                               '分布：プロファイル：輝度重心
    Public pr_rdoP_xysum As Boolean                                 '分布：プロファイル：X軸Y軸加算
    Public pr_txtL_widthxL As Single                                '分布：良否判定：波形幅X下限
    Public pr_txtL_widthxU As Single                                '分布：良否判定：波形幅X上限
    Public pr_txtL_widthyL As Single                                '分布：良否判定：波形幅Y下限
    Public pr_txtL_widthyU As Single                                '分布：良否判定：波形幅Y上限
    Public pr_txtL_peakcntL As Integer                              '分布：良否判定：ピーク数下限
    Public pr_txtL_peakcntU As Integer                              '分布：良否判定：ピーク数上限
    Public pr_txtL_areaL As Single                                  '分布：良否判定：面積下限
    Public pr_txtL_areaU As Single                                  '分布：良否判定：面積上限
    ''' <summary>
    ''' The accumulated-count limits are Int64 for the same reason, while the other judgement limits
    ''' above are Single or Integer.
    ''' </summary>
    Public pr_txtL_cntsumL As Int64                                '分布：良否判定：マスク全面累積数下限
    Public pr_txtL_cntsumU As Int64                                '分布：良否判定：マスク全面累積数上限
    ''' <summary>
    ''' An Integer with no named values here; it is 0 on a new instance.
    ''' </summary>
    Public pr_method As Integer                                     '分布：使用途
    Public pr_chkCounts As Boolean                                  '分布：周期数実施する
    Public pr_chkPitch As Boolean                                   '分布：ピッチ実施する
    Public pr_chkBaratsuki As Boolean                               '分布：バラツキ指標実施する
    ''' <summary>
    ''' Count limits are Integer and pitch limits are Single. Nothing here checks that each low
    ''' bound is below its high bound.
    ''' </summary>
    Public pr_txtCountL As Integer                                  '分布：周期数の下検出範囲（単位：個数）
    Public pr_txtCountH As Integer                                  '分布：周期数の上検出範囲（単位：個数）
    Public pr_txtPitchL As Single                                   '分布：ピッチの下検出範囲
    Public pr_txtPitchH As Single                                   '分布：ピッチの上検出範囲
    Public pr_cboBaratsuki As Integer                               '分布：バラツキ指標
    Public pr_cboKando As Integer                                   '分布：立上・立下分布計算に用いるしきい値
    Public pr_chkProfDisp As Boolean                                '分布：プロファイル座標表示
    Public pr_chkKandoAuto As Boolean                               '分布：閾値用パーセント値を自動設定する（鮫歯ケースにも対応）
    ''' <summary>
    ''' Three independent flags for the midpoint method, all False at first, with no exclusivity
    ''' enforced.
    ''' </summary>
    Public pr_rdoprof_avg As Boolean                                '分布：中間点とする方式：平均
    Public pr_rdoprof_max As Boolean                                '分布：中間点とする方式：最大
    Public pr_rdoprof_min As Boolean                                '分布：中間点とする方式：最小
    Public pr_cboedgesurudosa As Integer                            '分布：エッジの鋭さ（輪郭となし）
    Public pr_nudnoiseelim As Decimal                               '分布：小出力ノイズ除去（鮫歯判定）
    Public pr_chkfocusidx As Boolean                                     '分布：フォーカス判定を行う
    ''' <summary>
    ''' The focus limits are Double, which is wider than the Single used by most other real-valued
    ''' settings in this record.
    ''' </summary>
    Public pr_txtfocusmin As Double                                       '分布：＜フォーカス＞下検出範囲
    Public pr_txtfocusmax As Double                                       '分布：＜フォーカス＞上検出範囲
    Public pr_rdofocusmax As Boolean                                     '分布：＜フォーカス＞指標式：最大
    Public pr_rdofocustop1sum As Boolean                                 '分布：＜フォーカス＞指標式：上位１点積分
    Public pr_rdofocusum As Boolean                                      '分布：＜フォーカス＞指標式：積分
    Public kb_cbobw As Integer                                      'カラー構成点：クラスタ：2値化種類
    Public kb_cbobasecolor As Integer                               'カラー構成点：基準色として抽出する色（黒色除く）
    ''' <summary>
    ''' The area and point-count limits are Decimal and start at 0. Nothing here keeps any minimum
    ''' below its maximum.
    ''' </summary>
    Public kb_nuddetectszmin As Decimal                             'カラー構成点：検出面積下
    Public kb_nuddetectszmax As Decimal                             'カラー構成点：検出面積上
    Public kb_nudokcntmax As Decimal                                'カラー構成点：ＯＫ点数上
    Public kb_nudokcntmin As Decimal                                'カラー構成点：ＯＫ点数下
    ''' <summary>
    ''' Brightness difference 1, width 2 and noise removal 1 are the only non-zero defaults in this
    ''' group.
    ''' </summary>
    Public kb_kidosa As Decimal = 1                                 'カラー構成点：輝度差
    Public kb_haba As Decimal = 2                                   'カラー構成点：幅
    Public kb_noisejokyo As Decimal = 1                             '取込設定：ノイズ除去上下
    Public kb_bgstripe As Integer                                   '輪郭抽出：背景
    Public kb_chklimitwidth As Boolean                              '輪郭抽出：志向輪郭幅
    Public kb_chkinvokng As Boolean                                 '輪郭抽出：外側ＮＧ
    Public kb_chkmeidosa As Boolean                                 'グレースケール塗り：明暗差判定
    Public kb_chkmisshu As Boolean                                  'エリア: ミスしゅー方式
    ''' <summary>
    ''' Code reading and OCR are separate flags, both False at first, so a new instance has neither
    ''' item selected.
    ''' </summary>
    Public cr_rdocoderead As Boolean                                '文字列：項目:コード読取
    Public cr_rdoocr As Boolean                                     '文字列：項目:ＯＣＲ
    ''' <summary>
    ''' Five orientation flags, all False, so no orientation is preset. The arbitrary angle below is
    ''' a Single and starts at 0.
    ''' </summary>
    Public cr_rdorot_0 As Boolean                                  '文字列：向き：0度
    Public cr_rdorot_180 As Boolean                                 '文字列：向き：180度
    Public cr_rdorot_l90 As Boolean                                 '文字列：向き：左90度
    Public cr_rdorot_r90 As Boolean                                 '文字列：向き：右90度
    Public cr_rdorot_arb As Boolean                                 '文字列：向き：任意
    Public cr_txtrot_arb As Single                                  '文字列：向き角度
    Public cr_chkincludestring As Boolean                           '文字列：個別設定：文字列チェックOK
    ''' <summary>
    ''' Nothing until assigned, so a reader must handle the case where no string has been set.
    ''' </summary>
    Public cr_txtincludestring As String                            '文字列：個別設定：文字列
    Public cr_chkcompwithotherframe As Boolean                      '文字列：個別設定：他の検査枠に対する相対位置
    ''' <summary>
    ''' The relative frame value defaults to 1.
    ''' </summary>
    Public cr_nudcompframe As Decimal = 1                           '文字列：個別設定：他検査枠　相対指定値
    Public cr_chksubstring As Boolean                               '文字列：個別設定：部分文字列
    ''' <summary>
    ''' The substring window defaults to start 1 and end 10. Nothing here keeps the start at or
    ''' below the end.
    ''' </summary>
    Public cr_nudsubstring_start As Decimal = 1                     '文字列：個別設定：部分文字列　開始
    Public cr_nudsubstring_end As Decimal = 10                      '文字列：個別設定：部分文字列　終端
    Public cr_chknumjudg As Boolean                                 '文字列：個別設定：読取候補数量チェック
    Public cr_nudnumjudg_h As Decimal                               '文字列：個別設定：読取候補数値　上
    Public cr_nudnumjudg_l As Decimal                               '文字列：個別設定：読取候補数値　下
    ''' <summary>
    ''' Camera values start at 0 and carry no range checks in this record.
    ''' </summary>
    Public camctrl_exposure As Integer
    Public camctrl_gain As Integer
    Public camctrl_wb As Integer
    Public chk_showinvlist As Boolean                               '文字列：除外リストを表示
    ''' <summary>
    ''' There is a separate format-check flag for each character class. The symbol set itself is
    ''' held in cr_txtfmtsymbol, which is Nothing until assigned.
    ''' </summary>
    Public cr_chkfmt012 As Boolean                                  '文字列：個別設定：フォーマットチェックOK
    Public cr_chkfmtABC As Boolean                                  'フォーマットチェック：[A-Z]:アルファベット大文字
    Public cr_chkfmt_abc As Boolean                                 'フォーマットチェック：[a-z]:アルファベット小文字
    Public cr_chkfmtsymbol As Boolean                               'フォーマットチェック：記号
    Public cr_chkfmtspace As Boolean                                'フォーマットチェック：空白
    Public cr_chkmultiline As Boolean                               '文字列：複数ラインにまたがってＯＣＲ読取する
    Public cr_chkinvert_bw As Boolean                               '文字列：白黒反転ＯＣＲ
    Public cr_chk180rotate As Boolean                               '文字列：""非選択時も180度回転してＯＣＲを行う
    Public cr_txtformatstr As String                                '文字列：個別設定：フォーマット
    Public cr_txtfmtsymbol As String                                '文字列：フォーマットチェック：記号
    ''' <summary>
    ''' A font name stored as plain text; it is Nothing until assigned.
    ''' </summary>
    Public ocr_cbofonts As String                                   'ＯＣＲ以外：文字列表示フォント名
    ''' <summary>
    ''' These orientation flags mirror the cr_ ones but are stored separately, so changing one group
    ''' does not affect the other.
    ''' </summary>
    Public ocr_rdorot_0 As Boolean                                  'ＯＣＲ：向き：0度
    Public ocr_rdorot_180 As Boolean                                'ＯＣＲ：向き：180度
    Public ocr_rdorot_l90 As Boolean                                'ＯＣＲ：向き：左90度
    Public ocr_rdorot_r90 As Boolean                                'ＯＣＲ：向き：右90度
    Public ocr_rdorot_arb As Boolean                                'ＯＣＲ：向き：任意
    Public ocr_txtrot_arb As Single                                 'ＯＣＲ：向き角度
    Public ocr_chkretryrot180 As Boolean                            'ＯＣＲ：読取失敗時に１８０度回転してリトライ
    Public ocr_chkfmtstring As Boolean                              'ＯＣＲ：フォーマット指定OK
    Public ocr_chkincludestring As Boolean                          'ＯＣＲ基本情報：含む文字列OK
    ''' <summary>
    ''' Initialised to an empty string rather than Nothing, so String members can be called on it in
    ''' a new instance without a Nothing check, unlike cr_txtincludestring.
    ''' </summary>
    Public ocr_txtincludestring As String = ""                      'ＯＣＲ基本情報：含む文字列
    ''' <summary>
    ''' An Integer pass mark that starts at 0.
    ''' </summary>
    Public ocr_nudgoukakuten As Integer                             'ＯＣＲ②-->SubID2へ置き換える OCR：OCR合格点
    Public ocr_chkinvert_bw As Boolean                              'ＯＣＲ：白黒反転ＯＣＲ
    Public ocr_chkredchar As Boolean                                'ＯＣＲ：赤文字ＯＣＲ
    ''' <summary>
    ''' The fixed and local binarisation choices are two separate flags. The threshold, sensitivity
    ''' and width are kept as text, so readers must parse them.
    ''' </summary>
    Public ocr_rdobinfixed As Boolean                               'ＯＣＲ①：二値化しきい値　プリセット　を使う
    Public ocr_txtthbinary As String                                'ＯＣＲ①：しきい値
    Public ocr_rdobinlocal As Boolean                               'OCR①：指標式を使って二値化しきい値を自動設定
    Public ocr_txtbinflexsense As String                            'OCR①：感度
    Public ocr_txtbinflexwidth As String                            'OCR①：幅
    ''' <summary>
    ''' Ten entries, as the editor's ten preprocessing boxes read and write them.
    ''' </summary>
    Public ocr_cbopreproc() As Integer = New Integer(9) {}          'OCR①②：前処理
    Public ocr_chkmultippp As Boolean                               '輪郭抽出：複数分離
    ''' <summary>
    ''' Six retry thresholds, as text, one per editor box.
    ''' </summary>
    Public ocr_txtthretry() As String = New String(5) {}            'ＯＣＲ①：しきい値候補リスト
    ''' <summary>
    ''' The width, height and pitch limits are text pairs that are Nothing until assigned. Nothing
    ''' here checks their numeric content or their ordering.
    ''' </summary>
    Public ocr_txtminwidth As String                                'OCR①：ブレードパターン幅下
    Public ocr_txtmaxwidth As String                                'OCR①：ブレードパターン幅上
    Public ocr_txtminheight As String                               'OCR①：ブレードパターン高下
    Public ocr_txtmaxheight As String                               'OCR①：ブレードパターン高上
    Public ocr_txtperiodminW As String                              'OCR①：文字横ピッチ下
    Public ocr_txtperiodmaxW As String                              'OCR①：文字横ピッチ上
    Public ocr_txtperiodminH As String                              'OCR①：文字縦ピッチ下
    Public ocr_txtperiodmaxH As String                              'OCR①：文字縦ピッチ上
    ''' <summary>
    ''' Four more text limits, each Nothing until set, with no ordering enforced between the minimum
    ''' and maximum of each pair.
    ''' </summary>
    Public ocr_txtarinashiminW As String                            'OCR①：あり梨字縦—だけだかられ梨字上
    Public ocr_txtarinashimaxW As String                            'OCR①：あり梨字縦—だけだかられ梨字上
    Public ocr_txtarinashiminH As String                            'OCR①：あり梨字縦—だけだかられ梨字下
    Public ocr_txtarinashimaxH As String                            'OCR①：あり梨字縦—だけだかられ梨字上
    Public ocr_chksearchchar As Boolean                             '文字列：個別設定：文字列長さのみチェック
    Public ocr_chkperiodhyphen As Boolean                           '文字列：個別設定：ピリオドハイフン補正
    Public ocr_chkcompwithotherframe As Boolean                     '文字列：個別設定：他の検査枠に対する相対位置
    ''' <summary>
    ''' Same defaults as the cr_ group (relative value 1, substring 1 to 10), but stored
    ''' independently of it.
    ''' </summary>
    Public ocr_nudcompframe As Decimal = 1                          '文字列：個別設定：他検査枠　相対指定値
    Public ocr_chksubstring As Boolean                              '文字列：個別設定：部分文字列
    Public ocr_nudsubstring_start As Decimal = 1                    '文字列：個別設定：部分文字列　開始
    Public ocr_nudsubstring_end As Decimal = 10                     '文字列：個別設定：部分文字列　終端
    Public ocr_chknumjudg As Boolean                                '文字列：個別設定：読取候補数量チェック
    Public ocr_nudnumjudg_h As Decimal                              '文字列：個別設定：読取候補数値　上
    Public ocr_nudnumjudg_l As Decimal                              '文字列：個別設定：読取候補数値　下
    Public ocr_chk_hdoublesize As Boolean                           '文字列：ＯＣＲ：横幅２倍サイズで検出を行う(左右の引かれ文字の多重検出を防止する)
    Public kb_chkautogain As Boolean                                'カラー構成点：オートゲイン調整
    ''' <summary>
    ''' The gain limits default to 1 and 64, while the range field starts at 0 and is not derived
    ''' from them here. With the defaults, max minus min is 63, yet the range field holds 0.
    ''' </summary>
    Public kb_nudgainadj_min As Integer = 1                         '　ｕｐｄulオートゲイン下限
    Public kb_nudgainadj_range As Integer                           '　ｕｐｄulオートゲイン範囲
    Public kb_nudgainadj_max As Integer = 64                        '　ｕｐｄulオートゲイン上限
    ''' <summary>
    ''' Two calculation flags, both False at first, with no exclusivity enforced between them.
    ''' </summary>
    Public kb_rdocalcperipheral As Boolean                          '掃引：粒径計算：外周にて計算
    Public kb_rdocalcmaxwidth As Boolean                            '掃引：粒径計算：内部最大幅を粒径とする
    Public kb_chkcountmode As Boolean                               '掃引：粒径計算：内部最大幅を粒径とする
    Public kb_chksizemin As Boolean                                 'カラー構成点：検出面積下
    Public kb_chksizemax As Boolean                                 'カラー構成点：検出面積上
    ''' <summary>
    ''' These percentages default to 1, matching nudcountszmin_perc and nudcountszmax_perc.
    ''' </summary>
    Public kb_nudsizemin_perc As Decimal = 1                        'カラー構成点：検出面積下
    Public kb_nudsizemax_perc As Decimal = 1                        'カラー構成点：検出面積上
    Public gau_tabidx As Integer                                    'アナログ計器読取：調整タブインデックス（待避使用）
    Public gau_pctptrcolor As Integer                               'アナログ計器読取：指針色
    Public gau_nudcoltole_anamtr As Decimal                         'アナログ計器読取：指針　カラートレランス
    ''' <summary>
    ''' Each position is a Point structure, so the field holds its own copy and starts at 0,0. Until
    ''' they are set, the centre, tip and all scale marks coincide at the origin.
    ''' </summary>
    Public gau_pos_ptrrotcenter As System.Drawing.Point             'アナログ計器読取：指針回転中心
    Public gau_pos_ptrtip As System.Drawing.Point                   'アナログ計器読取：指針先端位置
    Public gau_pos_scalemin As System.Drawing.Point                 'アナログ計器読取：下限スケール位置
    Public gau_pos_scalemax As System.Drawing.Point                 'アナログ計器読取：上限スケール位置
    Public gau_pos_scalemid1 As System.Drawing.Point                'アナログ計器読取：中間スケール１位置
    Public gau_pos_scalemid2 As System.Drawing.Point                'アナログ計器読取：中間スケール２位置
    ''' <summary>
    ''' All four scale values start at 0, so the lower and upper values are equal until assigned.
    ''' Nothing here keeps them in order.
    ''' </summary>
    Public gau_nudscalemin As Decimal                               'アナログ計器読取：下限スケール値
    Public gau_nudscalemid1 As Decimal                              'アナログ計器読取：中間スケール１値
    Public gau_nudscalemid2 As Decimal                              'アナログ計器読取：中間スケール２値
    Public gau_nudscalemax As Decimal                               'アナログ計器読取：上限スケール値
    Public gau_chkbrightnesscorr As Boolean                         'アナログ計器読取：照度補正
    ''' <summary>
    ''' The two intermediate-scale flags start False, and the related positions and values are kept
    ''' whether the flags are on or off.
    ''' </summary>
    Public gau_chkscalemid1 As Boolean                              'アナログ計器読取：目盛中間１指定
    Public gau_chkscalemid2 As Boolean                              'アナログ計器読取：目盛中間２指定
    Public gau_tgtmeteridx As Integer                               'アナログ計器読取：対象メーターインデックス
    Public gau_chkjudge As Boolean                                  'アナログ計器読取：良否判定実施
    ''' <summary>
    ''' The judgement limits are Decimal, start at 0, and have no ordering enforced.
    ''' </summary>
    Public gau_nudjudgmin As Decimal                                'アナログ計器読取：良否判定下
    Public gau_nudjudgmax As Decimal                                'アナログ計器読取：良否判定上
    Public gau_pctlampcolor As Integer                              'アナログ計器読取：ランプ色
    Public gau_nudcoltole_lamp As Decimal                           'アナログ計器読取：ランプ　カラートレランス
    Public gau_nudtole_lamp As Decimal                              'アナログ計器読取：ランプ　色最大面積トレランス
    ''' <summary>
    ''' The pass and fail flags are independent and both start False, so a reader must handle
    ''' neither being set, or both.
    ''' </summary>
    Public gau_rdo_detect_is_fail As Boolean                        'アナログ計器読取：検出時の結果がNG
    Public gau_rdo_detect_is_pass As Boolean                        'アナログ計器読取：検出時の結果がOK
    ''' <summary>
    ''' A Byte holds 0 to 255. Under VB's default overflow checking, storing a larger Integer here
    ''' throws OverflowException.
    ''' </summary>
    Public cust1_nudbinarize As Byte                                '１次カスタム：２値化しきい値
    ''' <summary>
    ''' The pitch and amplitude limits are text pairs, Nothing until assigned, and readers must
    ''' parse them.
    ''' </summary>
    Public cust1_txtpts_l As String                                '１次カスタム：上プロファイルにおけるピッチ下限
    Public cust1_txtpts_h As String                                '１次カスタム：上プロファイルにおけるピッチ上限
    Public cust1_txtfurihaba_l As String                            '１次カスタム：上プロファイルにおけるフリ幅下限
    Public cust1_txtfurihaba_h As String                            '１次カスタム：上プロファイルにおけるフリ幅上限
    ''' <summary>
    ''' The reticle positions are Integers that start at 0 and are not range-checked here.
    ''' </summary>
    Public reticle_h0 As Integer
    Public reticle_h1 As Integer
    Public reticle_v0 As Integer
    Public reticle_v1 As Integer
    ''' <summary>
    ''' The LED values start at 0 and their flags start False.
    ''' </summary>
    Public nudled1 As Integer
    Public nudled2 As Integer
    Public chkled1 As Boolean
    Public chkled2 As Boolean
    ''' <summary>
    ''' Nothing until assigned, like kensamei.
    ''' </summary>
    Public txtid As String                                          '撮影対象品のＩＤを保持
End Class
