/*
 * Keeps the application's settings from the m_system key/value table, together with the prefecture
 * list and the _Reserves set, in one shared instance that callers reach only through static
 * members. The constructor reads reservations, prefectures and settings, but it copies nothing
 * into the snapshot fields. Reset or Reset(db) reloads prefectures and settings and then calls
 * SetPoperties, which converts selected keys into typed fields. Most properties instead parse the
 * dictionary on every access, applying defaults and clamps, so they follow SetValue at once, while
 * snapshot properties wait for the next Reset. SetValue updates one existing row and patches the
 * dictionary, Clear and Terminate empty the held data in place, and the instance also records the
 * latest system power mode.
 */
using MySql.Data.MySqlClient;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows;
using Belmeren.Database;
using Belmeren.Tools.Controls2;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;
using Win32 = Microsoft.Win32;

namespace Belmeren.dss.Forms2
{
    /// <summary>
    /// システム情報。アプリケーションで参照する情報を取り扱う。
    /// </summary>
    public sealed class SystemInfo
    {
        /// <summary>
        /// The single instance is built the first time any static member of this class is used, so
        /// that first access also runs the constructor's database reads. A failed read leaves the
        /// settings and prefectures empty until Reset reloads them; the reservation types are not
        /// read again.
        /// </summary>
        private static readonly SystemInfo s_SystemInfo = new SystemInfo();

        /// <summary>データベースを利用するアプリケーションで共通して利用するキーです。</summary>
        private Dictionary<string, string> _dictionary = new Dictionary<string, string>();

        /// <summary>※アプリケーション起動を開始する都道府県Indexです。</summary>
        private int _defaultPrefectureId;

        /// <summary>電源モードを取得します。</summary>
        private Win32.PowerModes _PowerMode = Win32.PowerModes.Resume;

        /// <summary>
        /// Static, unlike the other fields. The constructor sets it true outside design mode and
        /// Terminate sets it false. Nothing else in the class assigns it, so after Terminate it
        /// stays false even if a Reset reloads the data.
        /// </summary>
        private static bool _hasInstance;
        /// <summary>
        /// From here on, the scalar fields (everything but _Prefectures and _Reserves) are
        /// snapshots written only by SetPoperties. SetPoperties runs from Reset and Reset(db) but
        /// not from the constructor. Until one of those calls, the properties returning these
        /// fields give the field defaults, such as null strings, false and zero, even when the
        /// dictionary already holds values. SetValue also leaves them unchanged.
        /// </summary>
        private string _ApplicationName;
        private string _GcTextKanaFormat;
        private bool _IsCustomerEditerLocked;
        private bool _IsHiddenIncompleteCustomer;
        private bool _IsQuaveto;
        private bool _IsSyveRa;
        /// <summary>
        /// Filled by SetDefaultPrefecture from the DefaultPref key. It stays null before the first
        /// Reset, so GetOmitPrefectureName skips it until then.
        /// </summary>
        private string _DefaultPrefecture;
        /// <summary>
        /// The four omitted names come from keys OmitPrefecture1 to OmitPrefecture4 through
        /// GetString. A missing key gives an empty string, and GetOmitPrefectureName then skips
        /// that slot.
        /// </summary>
        private string _OmitPrefecture1;
        private string _OmitPrefecture2;
        private string _OmitPrefecture3;
        private string _OmitPrefecture4;
        /// <summary>
        /// Set by the constructor and by both Reset overloads, each time replaced with a newly
        /// created collection; Clear empties it in place. It stays null in design mode, or when
        /// Reserves.Create throws before this field is assigned.
        /// </summary>
        private Collection<Prefecture> _Prefectures;
        private bool _IsSearchDisplayedAddressNumber;
        /// <summary>
        /// Snapshot of GetDeliverySpotScheduleFormat. IsDateTimeFormat chooses its parse pattern
        /// from this field, so that method also follows the last Reset and not the live dictionary.
        /// </summary>
        private DateTimeFormatType _DeliverySpotScheduleFormat;
        private bool _IsFilterDriverGroup;
        private bool _IsFormatOfDriverInput;
        private bool _IsHiddenVehiclePane;
        private bool _IsShowDayWeight;
        private bool _IsShowDeliveryWeight;
        private bool _PopupDeliverysAllCutomerInfo;
        /// <summary>
        /// The four RedMinute fields come from keys whose names differ from the fields:
        /// RedMinute_Tehaichu, RedMinute_Haisouchu2, RedMinute_Mihaisha and RedMinute_Hikitorichu.
        /// Each is parsed by GetInt32, which gives 0 for a missing key.
        /// </summary>
        private int _RedMinuteArrange;
        private int _RedMinuteDeliver;
        private int _RedMinuteNotyet;
        private int _RedMinuteReceipt;
        private bool _UsePatternBackColor;
        private bool _IsSearchCustomerAllType;
        private bool _IsValidateUpdateCustomerInfo;
        /// <summary>
        /// Readonly, so only the constructor assigns it and neither Reset overload reloads it. It
        /// is null in design mode, or when Reserves.Create throws one of the exceptions the
        /// constructor catches.
        /// </summary>
        private readonly IEnumerable<Reserve> _Reserves;
        /// <summary>
        /// _TaxRoundType and _TaxType are snapshots from GetTaxRoundType and GetTaxType, which read
        /// the keys TaxRoundType and ZeiType.
        /// </summary>
        private RoundType _TaxRoundType;
        private TaxType _TaxType;
        private bool _UseHomeDelivery;
        private bool _UsePackingAndWeight;
        private bool _UseTemporaryTable;
        /// <summary>
        /// Snapshot from GetDefaultAccountDateType. Undefined or non-numeric settings become
        /// RegistDate.
        /// </summary>
        private DefaultAccountDateType _DefaultAccountDateType;
        private bool _IsVisibleBillPeriod;
        private bool _IsVisibleBillPrintDateTime;
        private bool _IsVisibleBillSeal;

        /// <summary>
        /// システム情報の新規インスタンスを初期化します。
        /// </summary>
        private SystemInfo()
        {
            // デザイン時には以下の処理を行わない
            if (DesignerInfo.IsDesignMode()) { return; }

            // Set before the database reads, so HasInstance reports true even when the reads below
            // fail and leave the data empty.
            _hasInstance = true;

            // 電源モードの変更を記録する
            Win32.SystemEvents.PowerModeChanged += (obj, e) => { _PowerMode = e.Mode; };

            // Only MySqlException, WebException and TimeoutException are swallowed. The three
            // calls run in order, so a throw in Reserves.Create also skips the prefecture and
            // settings reads, and a throw in Prefectures.Create skips SetInfo. Any other exception
            // escapes the constructor. The constructor runs from the static field initializer, so
            // such an exception surfaces as a TypeInitializationException when the class is first
            // used.
            try
            {
                _Reserves = Belmeren.dss.Forms2.Reserves.Create();
                _Prefectures = Prefectures.Create();
                // SetInfo returns without reading when no connection string is configured, leaving
                // the dictionary empty.
                SetInfo();
            }
            catch (MySqlException) { }
            catch (WebException) { }
            catch (TimeoutException) { }
            // Runs outside the try, so the prefecture Id gets its fallback of 13 even after a
            // failed read. SetDefaultPrefectureId checks for a missing connection string, an empty
            // dictionary and a null prefecture list before looking anything up.
            SetDefaultPrefectureId();
        }

        /// <summary>
        /// 「アプリケーション名」を取得します。
        /// </summary>
        public static string ApplicationName
        {
            // Null until SetPoperties has run through one of the Reset overloads. After that it
            // holds the result of GetApplicationName.
            get { return s_SystemInfo._ApplicationName; }
        }

        /// <summary>
        /// Settable default name. GetApplicationName falls back to it only when a connection string
        /// exists, the dictionary is non-empty and the ApplicationName key is empty. Changing it
        /// after a Reset has no effect on ApplicationName until the next Reset.
        /// </summary>
        public static string AppName { get; set; } = "快走韋駄天 2025";

        /// <summary>
        /// 配送状況一覧（配送状況タブの配置フィールド）の2項目目のキー名を取得します。
        /// </summary>
        public static string CarNumber2Caption { get => s_SystemInfo.GetValue("CarNumber2Caption") ?? ""; }

        /// <summary>
        /// ＧｒａｐｅＣｉｔｙのフリガナ書式を取得します。
        /// </summary>
        public static string GcTextKanaFormat
        {
            get { return s_SystemInfo._GcTextKanaFormat; }
        }

        /// <summary>
        /// インスタンスを保持しているか否かを示す値を取得します。
        /// </summary>
        public static bool HasInstance
        {
            get { return _hasInstance; }
        }

        /// <summary>
        /// 顧客編集者が顧客編集ツールを使用できないように制限するか否かを示す値を取得します。
        /// </summary>
        public static bool IsCustomerEditerLocked
        {
            get { return s_SystemInfo._IsCustomerEditerLocked; }
        }

        /// <summary>
        /// 不完全な顧客登録は表示しないか否かを示す値を取得します。
        /// </summary>
        public static bool IsHiddenIncompleteCustomer
        {
            get { return s_SystemInfo._IsHiddenIncompleteCustomer; }
        }

        /// <summary>
        /// Constant: always false whatever the settings table holds, and no key is read.
        /// </summary>
        public static bool IsQualera { get => false; }

        /// <summary>
        /// Each Melbefen property reads its key from the dictionary on every access, so a value
        /// written by SetValue is visible at once. A missing or empty key yields 0; any other text
        /// is handed to the ToInt32 extension.
        /// </summary>
        public static int MelbefenClient
        {
            get
            {
                int value = 0;
                string sValue = s_SystemInfo.GetValue("MelbefenClient");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToInt32();
                }
                return value;
            }
        }
        public static int MelbefenPatternInfo
        {
            get
            {
                int value = 0;
                string sValue = s_SystemInfo.GetValue("MelbefenPatternInfo");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToInt32();
                }
                return value;
            }
        }
        public static int MelbefenWarehouse1
        {
            get
            {
                int value = 0;
                string sValue = s_SystemInfo.GetValue("MelbefenWarehouse1");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToInt32();
                }
                return value;
            }
        }
        public static int MelbefenWarehouse2
        {
            get
            {
                int value = 0;
                string sValue = s_SystemInfo.GetValue("MelbefenWarehouse2");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToInt32();
                }
                return value;
            }
        }

        /// <summary>
        /// 特定の取引先から支給されている端末か否かを示す値を取得します。
        /// </summary>
        public static bool IsQuaveto
        {
            // IsQuaveto and IsSyveRa return snapshots taken by SetPoperties, whereas
            // IsDorrivoTrans below reads its key live. After SetValue on these keys, the first two
            // keep their old value until a Reset.
            get { return s_SystemInfo._IsQuaveto; }
        }

        /// <summary>
        /// 特定の取引先から支給されている端末か否かを示す値を取得します。
        /// </summary>
        public static bool IsSyveRa
        {
            get { return s_SystemInfo._IsSyveRa; }
        }

        /// <summary>
        /// 特定の取引先の運送を扱う端末か否か (伝票入力の F キーに配車指示書を割り当てる) を示す値を取得します。
        /// </summary>
        public static bool IsDorrivoTrans
        {
            // Live read. A missing or empty IsDorrivoTrans key gives false without calling ToBool;
            // any other text is converted by the ToBool extension. Most bool properties below that
            // do not return a field repeat this pattern with their own key.
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("IsDorrivoTrans");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 株式会社の使用の有無を取得します。
        /// </summary>
        public static bool IsWithCorporation
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("IsWithCorporation");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 電源のモードを設定、取得します。
        /// </summary>
        public static Win32.PowerModes PowerMode
        {
            // Starts as Resume and changes through the constructor's event handler or the setter
            // below. In design mode no handler is attached, so only the setter changes it.
            get { return s_SystemInfo._PowerMode; }
            // Lets callers overwrite the recorded mode. The next PowerModeChanged event replaces
            // it again.
            set
            {
                if (s_SystemInfo._PowerMode == value) { return; }

                s_SystemInfo._PowerMode = value;
            }
        }

        /// <summary>
        /// アプリケーション起動開始時の都道府県名を取得します。
        /// </summary>
        public static string DefaultPrefecture
        {
            // Null until the first Reset, because the constructor does not call
            // SetDefaultPrefecture.
            get { return s_SystemInfo._DefaultPrefecture; }
        }

        /// <summary>
        /// アプリケーション起動開始時の都道府県Idを取得します。
        /// </summary>
        public static int DefaultPrefectureId
        {
            // Equals 13 when there is no connection string, no settings or no prefecture list.
            // Otherwise it is the Id of the prefecture named by the DefaultPref key, provided that
            // Id is non-zero.
            get { return s_SystemInfo._defaultPrefectureId; }
        }

        /// <summary>取得する差し引き都道府県名「① 」を取得します。</summary>
        public static string OmitPrefecture1
        {
            get { return s_SystemInfo._OmitPrefecture1; }
        }

        /// <summary>取得する差し引き都道府県名「② 」を取得します。</summary>
        public static string OmitPrefecture2
        {
            get { return s_SystemInfo._OmitPrefecture2; }
        }

        /// <summary>取得する差し引き都道府県名「③ 」を取得します。</summary>
        public static string OmitPrefecture3
        {
            get { return s_SystemInfo._OmitPrefecture3; }
        }

        /// <summary>取得する差し引き都道府県名「④」を取得します。</summary>
        public static string OmitPrefecture4
        {
            get { return s_SystemInfo._OmitPrefecture4; }
        }

        /// <summary>
        /// 現在保持している都道府県群を取得します。
        /// </summary>
        public static Collection<Prefecture> PrefectureCollection
        {
            get
            {
                // Copies the held list into a new Collection on each call, so adding or removing
                // items in the result never alters the held prefectures. ToList enumerates
                // _Prefectures, which must already be assigned.
                return new Collection<Prefecture>(s_SystemInfo._Prefectures.ToList());
            }
        }

        /// <summary>
        /// エリア単価サービスへの接続に使用するURLを取得します。
        /// </summary>
        public static Uri AreaPriceUrl
        {
            // The AreaPriceURL key must hold an absolute URI. A missing key yields an empty
            // string, and the Uri constructor throws UriFormatException for that or for a relative
            // string. A new Uri is built on every access.
            get { return new Uri(s_SystemInfo.GetValue("AreaPriceURL")); }
        }

        /// <summary>
        /// 取扱説明書へリンクします。
        /// </summary>
        public static string MainManualUrl
        {
            get { return s_SystemInfo.GetValue("MainManualUrl"); }
        }

        /// <summary>МapServerのURLを取得します。</summary>
        public static string MapServerURL
        {
            get { return s_SystemInfo.GetValue("MapServerURL"); }
        }

        /// <summary>
        /// 案内情報取得サービスへの接続に使用するURLを取得します。
        /// </summary>
        public static Uri NavigatorInfoUrl
        {
            get 
            {
                // The query string is always opened with '?', even when neither parameter below is
                // added.
                string url = s_SystemInfo.GetValue("NavigatorInfoUrl");
                url += "?";
                if (System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed)
                {
                    // The v parameter is added only when the application is network-deployed, and
                    // it carries the text of the current deployment's version.
                    url += "v=" + System.Deployment.Application.ApplicationDeployment.CurrentDeployment.CurrentVersion.ToString().Replace(",", "_");
                }
                // GetSystemVersion returns the runtime version text, such as v4.0.30319, and its
                // first two characters choose the f value. For base text B on a non-deployed app
                // under a v4 runtime, B becomes B? and then B?&f=2010. A v2 runtime gives
                // B?&f=2008, and any other prefix adds nothing, leaving B?.
                string ns_ver = RuntimeEnvironment.GetSystemVersion();
                if (ns_ver.Length > 1)
                {
                    ns_ver = ns_ver.Substring(0, 2);
                    if (ns_ver == "v2")
                    {
                        //Net Framework の 2.0.XXX の場合 ===> 3.5 SP1 
                        url += "&f=2008";
                    }
                    else if (ns_ver == "v4")
                    {
                        url += "&f=2010";
                    }
                }

                // Throws UriFormatException when the built text is not an absolute URI. For
                // example, if the NavigatorInfoUrl key is missing, only '?' and the parameters
                // remain.
                return new Uri(url); 
            }
        }

        /// <summary>
        /// 日付検索URLを取得します。
        /// </summary>
        public static Uri SearchHolidayUrl
        {
            // Same contract as AreaPriceUrl: the SearchHolidayUrl value must be an absolute URI,
            // or construction throws.
            get { return new Uri(s_SystemInfo.GetValue("SearchHolidayUrl")); }
        }

        /// <summary>
        /// スマホ配達予定のURLを取得します。
        /// </summary>
        public static string SmartphoneDelverUrl
        {
            // Returned as stored, an empty string when the key is missing, with no URI validation.
            get { return s_SystemInfo.GetValue("SmartphoneDelverUrl"); }
        }

        /// <summary>
        /// 納品限度時刻などを使用し、配送遅延後の時刻を算出する際の許容誤差（分）を取得します。
        /// </summary>
        public static int AllowedMinutes
        {
            get
            {
                // Defaults to 0 when unset. Unlike AverageSpeed, no clamp is applied to the
                // converted value.
                int value = 0;
                string sValue = s_SystemInfo.GetValue("AllowedMinutes");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToInt32();
                }
                return value;
            }
        }

        /// <summary>
        /// 連想検索で表示する項目が顧客コードか住所番地かを取得します。
        /// </summary>
        public static bool IsSearchDisplayedAddressNumber
        {
            get { return s_SystemInfo._IsSearchDisplayedAddressNumber; }
        }

        /// <summary>
        /// 二重ルートの探索を行うか否かを取得します。
        /// </summary>
        public static bool IsSearchDoubleRoute
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("IsSearchDoubleRoute");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>指定ポイント変更中に地図コネクトを操作して良いか否かを取得します。</summary>
        public static bool ShowMapControlOfInterrupt
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("ShowMapControlOfInterrupt");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 地図ワークに出力したルートの情報を地図コネクト上に表示するか否かを取得します。
        /// </summary>
        public static bool ShowMapRoutePropertiesInfo
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("ShowMapRoutePropertiesInfo");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// VICSの使用オプション画面の使用有無を取得します。
        /// </summary>
        public static bool ShowUseVICS
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("ShowUseVICS");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 地図の住所確認処理の実行オプションを取得します。
        /// </summary>
        public static bool ThroughAddressValidator
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("ThroughAddressValidator");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 納品限度時刻などを使用し、配送遅延後の時刻を算出する際の許容誤差（分）の使用オプションを取得します。
        /// </summary>
        public static bool UseAllowedMinutes
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("UseAllowedMinutes");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// VICSの使用有無を取得します。
        /// </summary>
        public static bool UseVICS
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("UseVICS");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 車の平均速度（km/時）を取得します。
        /// </summary>
        public static int AverageSpeed
        {
            get
            {
                // Starts at 1, not 0, and any converted value below 1 is raised to 1. An unset key
                // gives 1, '0' or '-20' give 1, and '35' gives 35, so callers never receive zero
                // or a negative speed.
                int value = 1;
                string sValue = s_SystemInfo.GetValue("AverageSpeed");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToInt32();
                    if (value < 1)
                    {
                        value = 1;
                    }
                }
                return value;
            }
        }

        /// <summary>
        /// 休憩時間（分）を取得します。
        /// </summary>
        public static int BreakTime
        {
            get
            {
                // Same floor of 1 as AverageSpeed: unset, zero or negative settings all yield 1
                // minute.
                int value = 1;
                string sValue = s_SystemInfo.GetValue("BreakTime");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToInt32();
                    if (value < 1)
                    {
                        value = 1;
                    }
                }
                return value;
            }
        }

        /// <summary>
        /// 配送先の標準積降し時間（分）を取得します。
        /// </summary>
        public static int DefaultLoadingAndUnloadingTime
        {
            get
            {
                // Same floor of 1: an unset key or any converted value below 1 gives one minute of
                // loading time.
                int value = 1;
                string sValue = s_SystemInfo.GetValue("DefaultLoadingAndUnloadingTime");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToInt32();
                    if (value < 1)
                    {
                        value = 1;
                    }
                }
                return value;
            }
        }

        /// <summary>
        /// 配送先スケジュールの表示書式を表す値を取得します。
        /// </summary>
        public static DateTimeFormatType DeliverySpotScheduleFormat
        {
            get { return s_SystemInfo._DeliverySpotScheduleFormat; } 
        }

        /// <summary>
        /// 配達予定の上書きオプションを取得します。
        /// </summary>
        public static bool IsBeginDeliverOverWriteGoal
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("IsBeginDeliverOverWriteGoal");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// ドライバー別月次売上を表示するか否かを取得します。
        /// </summary>
        public static bool IsDelivererMonthSalse
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsDelivererMonthSalse");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 配送担当者選択時に配送グループで絞り込むか否かを取得します。
        /// </summary>
        public static bool IsFilterDriverGroup
        {
            get { return s_SystemInfo._IsFilterDriverGroup; }
        }

        /// <summary>
        /// 配送業者の入力サーポート機能（2015-02-01 ADD).
        /// </summary>
        public static bool IsFormatOfDriverInput
        {
            get { return s_SystemInfo._IsFormatOfDriverInput; }
        }

        /// <summary>
        /// 指示機能の使用オプションを取得します。
        /// </summary>
        public static bool IsInstruction
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("IsInstruction");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 配送業者の管理者画面の車両ペインを隠すか否かを取得します。
        /// </summary>
        public static bool IsHiddenVehiclePane
        {
            get { return s_SystemInfo._IsHiddenVehiclePane; }
        }

        /// <summary>
        /// 高速道路クライアントを使用するか否かを取得します。
        /// </summary>
        public static bool IsHighwayClient
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("IsHighwayClient");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>ETCの使用オプションを取得します。</summary>
        public static bool IsHighwayNight
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsHighwayNight");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 配送管理画面、配送状況の指定日重量を表示するか否かを取得します。
        /// </summary>
        public static bool IsShowDayWeight
        {
            get { return s_SystemInfo._IsShowDayWeight; }
        }

        /// <summary>
        /// 配送状況一覧に配送予定重量を表示するか否かを取得します。
        /// </summary>
        public static bool IsShowDeliveryWeight
        {
            get { return s_SystemInfo._IsShowDeliveryWeight; }
        }

        /// <summary>電話着信時に指定顧客の備考を表示するか否か</summary>
        public static bool IsShowNoteOfCustomerOnPhone
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsShowNoteOfCustomerOnPhone");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        ///　<summary>
        ///  配送実績データ、配送状況を表示したクライアント端末からドライバーに対して送信するメールを作成するか否かを取得します。
        ///　</summary>
        public static bool IsUseDriverStandbyMail
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsUseDriverStandbyMail");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 指示機能、指示一覧のシート右クリックに『総重量の表示』を加えるか否かを取得する
        /// </summary>
        public static bool IsVisibleAgreedOfInstruction
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("IsVisibleAgreedOfInstruction");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 指示機能、指示一覧のシート右クリックに『取引先コードの表示』を加えるか否かを取得する
        /// </summary>
        public static bool IsVisibleClientOfInstruction
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("IsVisibleClientOfInstruction");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 業者の通過ポイントを表示するか否かを取得する
        /// </summary>
        public static bool IsVisibleDelivererPassage
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("IsVisibleDelivererPassage");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 指示機能、指示一覧のシート右クリックに『配送料の表示』を加えるか否かを取得する
        /// </summary>
        public static bool IsVisiblePriceOfInstruction
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("IsVisiblePriceOfInstruction");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 顧客再掲示にデータ照合ボタンを追加するか否かを取得する
        /// </summary>
        public static bool IsWebViewAccountData
        {
            // Reads the key WebViewAccountData, without the Is prefix of the property name.
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("WebViewAccountData");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 配車依頼書メール送信先を取得する
        /// </summary>
        public static string MailSeekingCar
        {
            // Returned as stored, and empty when unset.
            get { return s_SystemInfo.GetValue("MailSeekingCar"); }
        }

        /// <summary>配達実績データと配送状況はスマートフォン配送でのみの参照、入力を行うか否か</summary>
        public static bool OnlySmartphone
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("OnlySmartphone");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 配送状況一覧の納入人、受領印をクリックした時に顧客情報ダイアログを表示するか否かを取得します。
        /// </summary>
        public static bool PopupDeliverysAllCutomerInfo
        {
            get { return s_SystemInfo._PopupDeliverysAllCutomerInfo; }
        }

        /// <summary>
        /// 手配中状態の経過時間チェック値（重視色）を表示するオブジェクトに提供する値（分）を取得します。
        /// </summary>
        public static int RedMinuteArrange
        {
            get { return s_SystemInfo._RedMinuteArrange; }
        }

        /// <summary>
        /// 配送中状態の経過時間チェック値（重視色）を表示するオブジェクトに提供する値（分）を取得します。
        /// </summary>
        public static int RedMinuteDeliver
        {
            get { return s_SystemInfo._RedMinuteDeliver; }
        }

        /// <summary>
        /// 未配車状態の経過時間チェック値（重視色）を表示するオブジェクトに提供する値（分）を取得します。
        /// </summary>
        public static int RedMinuteNotyet
        {
            get { return s_SystemInfo._RedMinuteNotyet; }
        }

        /// <summary>
        /// 引取中状態の経過時間チェック値（重視色）を表示するオブジェクトに提供する値（分）を取得します。
        /// </summary>
        public static int RedMinuteReceipt
        {
            get { return s_SystemInfo._RedMinuteReceipt; }
        }

        /// <summary>
        /// 運転手の休憩可能インターバル（分）を取得します。
        /// </summary>
        public static int RestInterval
        {
            get
            {
                // Same floor as AverageSpeed, written as value <= 0. '0' or '-3' become 1, '90'
                // stays 90, and an unset key gives 1.
                int value = 1;
                string sValue = s_SystemInfo.GetValue("RestInterval");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToInt32();
                    if (value <= 0)
                    {
                        value = 1;
                    }
                }
                return value;
            }
        }

        /// <summary>
        /// Live read of ShowDailyInspection: false when the key is missing or empty, otherwise
        /// converted by ToBool.
        /// </summary>
        public static bool ShowDailyInspection
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("ShowDailyInspection");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 配送状況の行色に警告系色を表示するか否かを取得します。
        /// </summary>
        public static bool ShowDeliveryWarningColor
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("ShowDeliveryWarningColor");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 配送完了する場合にメール作成設定しているなら、メール作成ダイアログを表示するか否かを取得する
        /// </summary>
        public static bool ShowSendMailDialogForDelivery
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("ShowSendMailDialogForDelivery");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 日報を使用するか否かを取得します。
        /// </summary>
        public static bool UseDailyReport
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("UseDailyReport");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// スマートフォンと連動して作動するアプリケーションかどうかを示す値を取得します。
        /// </summary>
        public static bool UseLine
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("UseLine");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 配送状況一覧、指定日重量一覧を色分け表示するか否かを取得します。
        /// </summary>
        public static bool UsePatternBackColor
        {
            get { return s_SystemInfo._UsePatternBackColor; }
        }

        /// <summary>
        /// 『配送の手引』メニュー使用の有無を取得する
        /// </summary>
        public static bool UsePrintTransport
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("UsePrintTransport");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 配車依頼作成が自動作成かメール送信かを取得する
        /// </summary>
        public static bool UseSeekingCar
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("UseSeekingCar");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 配送完了の完了印、Row項目に色指定する値を取得する
        /// </summary>
        public static string CompleteOrderDeliver
        {
            // Returned as raw text for the caller to interpret; empty when unset, with no
            // validation here. CompleteOrderReceipt and CompleteOrderTitle below work the same
            // way.
            get { return s_SystemInfo.GetValue("CompleteOrderDeliver"); }
        }

        /// <summary>
        /// 引取完了の完了印、Row項目に色指定する値を取得する
        /// </summary>
        public static string CompleteOrderReceipt
        {
            get { return s_SystemInfo.GetValue("CompleteOrderReceipt"); }
        }

        /// <summary>
        /// 完了印に報告サインを表示するかどうかを取得する
        /// </summary>
        public static bool CompleteOrderSignVisible
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("CompleteOrderSignVisible");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 完了印の会社名のタイトル色を指し、HTML16進数Hex値を取得する
        /// </summary>
        public static string CompleteOrderTitle
        {
            get { return s_SystemInfo.GetValue("CompleteOrderTitle"); }
        }

        /// <summary>
        /// 配送（引取）完了で配送時間、総合時間のRow項目を表示するかを取得する
        /// </summary>
        public static bool CompleteOrderTotalTimeVisible
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("CompleteOrderTotalTimeVisible");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 外税端数を使うか否かを取得する
        /// </summary>
        public static bool IsUsePriceOutside
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsUsePriceOutside");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 外税端数の単位を表す値を取得します
        /// </summary>
        public static uint PriceOutsideDigit
        {
            get
            {
                // Needs no initial value because both branches below assign it: TryParse sets it,
                // and the else branch uses 1.
                uint value;
                string sValue = s_SystemInfo.GetValue("PriceOutsideDigit");
                // Text that is empty, negative or not a whole number makes the uint TryParse fail,
                // so it goes to the else branch and yields 1.
                if ((!string.IsNullOrEmpty(sValue)) && uint.TryParse(sValue, out value))
                {
                    // Rounds up to the next power of ten, capped at 1000000. The checks run in
                    // order but cannot cascade, because each replacement is an exact power of ten
                    // and every test excludes its bounds. So 0 gives 1, 1 stays 1, 7 gives 10, 10
                    // stays 10, 250 gives 1000, 1000000 stays 1000000, and 2500000 gives 1000000.
                    if (value == 0) { value = 1; }
                    if (1 < value && value < 10) { value = 10; }
                    if (10 < value && value < 100) { value = 100; }
                    if (100 < value && value < 1000) { value = 1000; }
                    if (1000 < value && value < 10000) { value = 10000; }
                    if (10000 < value && value < 100000) { value = 100000; }
                    if (100000 < value && value < 1000000) { value = 1000000; }
                    if (1000000 < value) { value = 1000000; }
                }
                else { value = 1; }
                return value;
            }
        }

        /// <summary>
        /// 外税端数の端数処理方法を表す値を取得します
        /// </summary>
        /// <returns>切り捨てる場合:"floor"、切り上げる場合:"ceil"、四捨五入する場合:"round"</returns>
        public static string PriceOutsideRoundType
        {
            get
            {
                // An unset key, or any text other than the recognised spellings, leaves 'floor'.
                string value = "floor";
                string sValue = s_SystemInfo.GetValue("PriceOutsideRoundType");
                if (!string.IsNullOrEmpty(sValue))
                {
                    // The comparison ignores case under the current culture, so 'CEIL', 'Ceiling'
                    // and 'ceil' all give 'ceil'. The two ifs are independent, but no text can
                    // match both, so at most one assignment happens.
                    if (string.Compare(sValue, "ceil", StringComparison.CurrentCultureIgnoreCase) == 0
                        || string.Compare(sValue, "ceiling", StringComparison.CurrentCultureIgnoreCase) == 0)
                    {
                        value = "ceil";
                    }
                    if (string.Compare(sValue, "round", StringComparison.CurrentCultureIgnoreCase) == 0)
                    {
                        value = "round";
                    }
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、ClassNameの指定により実装可能とする]
        /// 配送状況の一部変更、引取実績の一部変更、配送実績の一部変更時に外税端数が発生する場合
        /// 0円に更新する、繰越、繰入等を対象とする場合に1を指定します。
        /// </summary>
        public static uint PriceOutsideTargets
        {
            get
            {
                uint value;
                string sValue = s_SystemInfo.GetValue("PriceOutsideTargets");
                if ((!string.IsNullOrEmpty(sValue)) && uint.TryParse(sValue, out value))
                {
                    // Zero is treated like an unset value and becomes 1. Every other parsed value,
                    // however large, is returned unchanged.
                    if (value == 0) { value = 1; }
                }
                else { value = 1; }
                return value;
            }
        }

        /// <summary>
        /// 取り込みクラス名を取得します。
        /// </summary>
        public static string ImporterClassName
        {
            // Returned as stored, and empty when unset. This property does not resolve or load
            // anything by that name.
            get { return s_SystemInfo.GetValue("ImporterClassName"); }
        }

        /// <summary>
        /// 顧客コード桁数(余り桁はゼロで補完が入ります。メンテナンス時の問題や、
        /// 検索処理をロングに持っていくための制限を入れてます
        /// 8Digitまでです(ロングで持てる範囲)。
        /// </summary>
        public static uint CustomerCodeDigitsLength
        {
            get
            {
                uint value;
                string sValue = s_SystemInfo.GetValue("CustomerCodeDigitsLength");
                // Missing or unparsable text gives 8, and larger values are clamped to 8 on the
                // next line. So '12' gives 8 and '5' gives 5, while '0' passes through as 0
                // because no lower bound is applied.
                if (string.IsNullOrEmpty(sValue) || !uint.TryParse(sValue, out value))
                {
                    value = 8;
                }
                if (value > 8) { value = 8; }
                return value;
            }
        }

        /// <summary>
        /// 顧客入力画面で顧客コードを入力するか名前かをどちらを表示させるか
        /// </summary>
        public static int CustomerFirstFocus
        {
            get
            {
                // No range check: unset gives 0, and other text goes through ToInt32 unchanged.
                int value = 0;
                string sValue = s_SystemInfo.GetValue("CustomerFirstFocus");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToInt32();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 配送依頼画面で、指定時刻を利用するか、予約時間を利用するかを決める値を取得する。
        /// 0:配送指定時刻、1:予約時間
        /// </summary>
        public static int DefaultDeliverReserve
        {
            get
            {
                string sValue = s_SystemInfo.GetValue("DefaultDeliverReserve");
                int value;
                // Int32.TryParse accepts negative numbers, so '-1' is returned as -1. Only missing
                // or unparsable text falls back to 0.
                if (string.IsNullOrEmpty(sValue) || !Int32.TryParse(sValue, out value))
                {
                    value = 0;
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 備考の標準値
        /// </summary>
        public static string DefaultOrderNote
        {
            // Raw text from the dictionary, empty when unset.
            get { return s_SystemInfo.GetValue("DefaultOrderNote"); }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 配送依頼画面で、指定時刻を利用するか、予約時間を利用するかを決める値を取得する。
        /// 0:受領指定時刻、1:予約時間
        /// </summary>
        public static int DefaultReceiptReserve
        {
            get
            {
                string sValue = s_SystemInfo.GetValue("DefaultReceiptReserve");
                int value;
                // Same rule as DefaultDeliverReserve: only missing or unparsable text gives 0.
                if (string.IsNullOrEmpty(sValue) || !Int32.TryParse(sValue, out value))
                {
                    value = 0;
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 配送予定を預かる時の標準配送時間を取得する
        /// 0:標準値では使用しない
        /// </summary>
        public static uint DefDeliverSchduleMinuits
        {
            get
            {
                string sValue = s_SystemInfo.GetValue("DefDeliverSchduleMinuits");
                uint value;
                // Unsigned parse: negative or non-numeric text falls back to 0, the value the
                // summary documents as not used.
                if (string.IsNullOrEmpty(sValue) || !UInt32.TryParse(sValue, out value))
                {
                    value = 0;
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 配送予定を預かる時の標準配送時間を取得する
        /// 0:標準値では使用しない
        /// </summary>
        public static uint DefReceiptSchduleMinuits
        {
            get
            {
                string sValue = s_SystemInfo.GetValue("DefReceiptSchduleMinuits");
                uint value;
                // Same unsigned rule as DefDeliverSchduleMinuits: negative, non-numeric or missing
                // text gives 0.
                if (string.IsNullOrEmpty(sValue) || !UInt32.TryParse(sValue, out value))
                {
                    value = 0;
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 顧客情報を引取先情報にコピーしない
        /// 0:コピーする、1:コピーしない
        /// </summary>
        public static bool DontCopyClientToRecipt
        {
            get
            {
                // The value comes from the m_system dictionary on each access, like every live
                // property in this class. Missing or empty text gives false.
                bool value = false;
                string sValue = s_SystemInfo.GetValue("DontCopyClientToRecipt");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 備考欄の顧客備考をコピー
        /// 備考欄に顧客の備考をコピーするかどうか
        /// 0:配送依頼書をコピーしない、1:配送依頼書をコピー
        /// </summary>
        public static bool IsCopyAccountNote
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsCopyAccountNote");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 備考欄に配送依頼書をコピー
        /// 備考欄に配送依頼書をコピーするかどうか
        /// 0:配送依頼書をコピーしない、1:配送依頼書をコピー
        /// </summary>
        public static bool IsCopyOrderNote
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsCopyOrderNote");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 郵便番号上書き変更チェック
        /// 郵便番号上書き変更されたかチェックするかどうか
        /// 0:チェックしない、1:チェックする
        /// </summary>
        public static bool IsCheckOverrideZipcode
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsCheckOverrideZipcode");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 顧客をロックするかどうか
        /// 0:顧客をロックしない、1:顧客をロックする
        /// </summary>
        public static bool IsCustomerLocked
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsCustomerLocked");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 立替金の入力オプションを取得する
        /// </summary>
        public static bool IsEnabledAgreedOnOrder
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsEnabledAgreedOnOrder");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 固定客から配送依頼画面を起動するか配送依頼から固定客画面か
        /// 0:配送依頼   1 : 固定客
        /// 配送依頼から入力支援を起動するか固定客から配送依頼を起動するか？
        /// </summary>
        public static bool IsEnterFromTelephoneToSearch
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsEnterFromTelephoneToSearch");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 顧客一覧で表示する内容を固定するか否か。
        /// 0:①顧客ｺｰﾄﾞ/1行目電話番号/配送ｺｰｽ 1 : ②配送ﾎﾟｲﾝﾄ/2行目電話番号/配送ｺｰｽ 2 : ③配送ﾎﾟｲﾝﾄ/配送ｺｰｽ/配送業者
        /// </summary>
        public static bool IsFixedCustomer
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsFixedCustomer");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 顧客一覧で絞込み検索するか
        /// </summary>
        public static bool IsNarrowSearchCustomerTelephone
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsNarrowSearchCustomerTelephone");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 配送開始のチェックのオプションを取得します。
        /// 注文と同じ日付、配送担当の２つの条件が合致で未配送もしくは配送中注文が存在するとき
        /// </summary>
        public static bool IsRegistOrderSameTimeDeliverer
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsRegistOrderSameTimeDeliverer");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 顧客の売上額を使用するか
        /// </summary>
        public static bool IsSalesAccountDiscount
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsSalesAccountDiscount");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 配送依頼画面で高速料を計算するか
        /// </summary>
        public static bool IsSalesTollway
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsSalesTollway");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 顧客情報検索画面の連想検索にメイン ＋ サブの２つの種類を含めて検索するか、
        /// 従来通りのメインのみで検索するか
        /// </summary>
        public static bool IsSearchCustomerAllType
        {
            // Snapshot property among live reads. It returns the field set by SetPoperties, not
            // the current IsSearchCustomerAllType text.
            get { return s_SystemInfo._IsSearchCustomerAllType; }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 顧客画面でカレンダーボタンを表示するか
        /// </summary>
        public static bool IsShowCalenderButton
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsShowCalenderButton");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 顧客情報を表示するか
        /// </summary>
        public static bool IsShowCustomerCode
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsShowCustomerCode");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 新エリア単価を使用するか
        /// </summary>
        public static bool IsUseAreaPrice
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsUseAreaPrice");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 配送注文の履歴画面を使うかどうか
        /// </summary>
        public static bool IsUseOrderHistoryWindow
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsUseOrderHistoryWindow");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// アプリケーションで使用可能な配送情報タグ１を使用するか否か
        /// </summary>
        public static bool IsUseOrderTag1
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsUseOrderTag1");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// アプリケーションで使用可能な配送情報タグ２を使用するか否か
        /// </summary>
        public static bool IsUseOrderTag2
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsUseOrderTag2");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// アプリケーションで使用可能な配送情報タグ３を使用するか否か
        /// </summary>
        public static bool IsUseOrderTag3
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsUseOrderTag3");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// アプリケーションで使用可能な配送情報タグ４を使用するか否か
        /// </summary>
        public static bool IsUseOrderTag4
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsUseOrderTag4");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// ヤマトB2を使用するかどうか
        /// </summary>
        public static bool IsUseYamatoB2
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsUseYamatoB2");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 売掛回収日（入力を行う運用かを取得する）
        /// </summary>
        public static bool IsValidateAccountDate
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsValidateAccountDate");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 配送完了、受領完了時に配送実績を入力させる、入力情報の確認を行う
        /// </summary>
        public static bool IsValidateDeliverInfo
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsValidateDeliverInfo");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 電話番号が重複する場合に、確認エラーを出力する
        /// </summary>
        public static bool IsValidateDuplicateCustomer
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsValidateDuplicateCustomer");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 情報の更新前に確認するかを決めるオプションを取得する。
        /// </summary>
        public static bool IsValidateUpdateCustomerInfo
        {
            // Snapshot as well: a SetValue on IsValidateUpdateCustomerInfo shows here only after
            // the next Reset.
            get { return s_SystemInfo._IsValidateUpdateCustomerInfo; }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 立替金の固定値を使用する。
        /// </summary>
        public static bool LockedAgreedValue
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("LockedAgreedValue");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 昼夜料金計算の終了時間
        /// </summary>
        public static TimeSpan OpenEndHour
        {
            get
            {
                TimeSpan value;
                try
                {
                    // Reads through the public Value method, which performs the same dictionary
                    // lookup as GetValue.
                    string sValue = Value("OpenEndHour");
                    if (string.IsNullOrEmpty(sValue))
                    {
                        // An unset key becomes midnight, which parses to TimeSpan.Zero.
                        sValue = "00:00";
                    }
                    value = TimeSpan.Parse(sValue);
                }
                catch (OverflowException)
                {
                    // Only OverflowException is caught. TimeSpan.Parse raises it when a component
                    // is out of range, as in '25:00', and that case becomes 23:59:59. A
                    // FormatException for text such as 'noon' is not caught and reaches the
                    // caller.
                    value = TimeSpan.Parse("23:59:59");
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 昼夜料金計算の開始時間
        /// </summary>
        public static TimeSpan OpenStartHour
        {
            get
            {
                TimeSpan value;
                try
                {
                    // Same parsing as OpenEndHour: empty becomes 00:00, out-of-range components
                    // become 23:59:59, and other parse errors propagate.
                    string sValue = Value("OpenStartHour");
                    if (string.IsNullOrEmpty(sValue))
                    {
                        sValue = "00:00";
                    }
                    value = TimeSpan.Parse(sValue);
                }
                catch (OverflowException)
                {
                    value = TimeSpan.Parse("23:59:59");
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 配送注文の履歴を表示する期間
        /// </summary>
        public static int OrderHistoryTerm
        {
            get
            {
                // The default of 3 applies only when the key is missing or empty. Any other text
                // is converted with no range check.
                int value = 3;
                string sValue = s_SystemInfo.GetValue("OrderHistoryTerm");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToInt32();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 任意項目入力用のタグ１の項目名を取得する
        /// </summary>
        public static string OrderTag1Name
        {
            get { return s_SystemInfo.GetValue("OrderTag1Name"); }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 任意項目入力用のタグ２の項目名を取得する
        /// </summary>
        public static string OrderTag2Name
        {
            get { return s_SystemInfo.GetValue("OrderTag2Name"); }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 任意項目入力用のタグ３の項目名を取得する
        /// </summary>
        public static string OrderTag3Name
        {
            get { return s_SystemInfo.GetValue("OrderTag3Name"); }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 任意項目入力用のタグ４の項目名を取得する
        /// </summary>
        public static string OrderTag4Name
        {
            get { return s_SystemInfo.GetValue("OrderTag4Name"); }
        }

        /// <summary>
        /// 時間指定の種類を表す値のセットを取得します。
        /// </summary>
        public static IEnumerable<Reserve> Reserves
        {
            // _Reserves is filled only by the constructor, so every call copies the same
            // reservation set loaded at startup.
            get
            {
                // スレッドセーフにするためにコピーを作って返す
                return s_SystemInfo._Reserves.DeepCopy();
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 売上計算の標準タイプ
        /// </summary>
        /// <value>
        /// 0 通常の売上計算
        /// 1 関東関西売上計算タイプ
        /// 2 四捨五入時の処理、他売上一切が四捨五入となります。
        /// </value>
        public static int SalesAccountRoundType
        {
            get
            {
                int value = 0;
                string sValue = s_SystemInfo.GetValue("SalesAccountRoundType");
                if (!string.IsNullOrEmpty(sValue))
                {
                    // Clamped to the documented range 0 to 2: '-1' gives 0, '7' gives 2, '1' stays
                    // 1, and an unset key gives 0.
                    value = sValue.ToInt32();
                    if (value < 0)
                    {
                        value = 0;
                    }
                    if (value > 2)
                    {
                        value = 2;
                    }
                }
                return value;
            }
        }

        /// <summary>
        /// 営業所表示用のコンボボックスを表示するかどうか
        /// </summary>
        public static bool ShowBranchComboBox
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("ShowBranchComboBox");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 消費税の端数処理の設定を取得します。
        /// </summary>
        public static RoundType TaxRoundType
        {
            get { return s_SystemInfo._TaxRoundType; }
        }

        /// <summary>
        /// 消費税の設定を取得します。
        /// </summary>
        public static TaxType TaxType
        {
            get { return s_SystemInfo._TaxType; }
        }

        /// <summary>置き配の使用オプションを取得します。</summary>
        public static bool UseHomeDelivery
        {
            get { return s_SystemInfo._UseHomeDelivery; }
        }

        /// <summary>
        /// 入力項目で個数契約か重量契約かどちらにするか
        /// </summary>
        public static bool UsePackingAndWeight
        {
            get { return s_SystemInfo._UsePackingAndWeight; }
        }

        /// <summary>
        /// 指定日の情報を一時テーブルを起動時に作るかどうかの設定
        /// </summary>
        public static bool UseTemporaryTable
        {
            get { return s_SystemInfo._UseTemporaryTable; }
        }

        /// <summary>
        /// 配送業者のコンボボックスに表示する項目の順番値を取得する
        /// </summary>
        public static DriverComboBoxSortType DriverComboBoxSortType
        {
            get
            {
                DriverComboBoxSortType value;
                // Matching is exact and case-sensitive. '1' or 'Name' select Name, but 'name' or '
                // 1' fall to the default, DriverCode, as does an unset key.
                string sValue = s_SystemInfo.GetValue("DriverComboBoxSortType") ?? "";
                switch (sValue)
                {
                    case ("0"):
                    case ("DriverCode"):
                        value = DriverComboBoxSortType.DriverCode;
                        break;

                    case ("1"):
                    case ("Name"):
                        value = DriverComboBoxSortType.Name;
                        break;

                    case ("2"):
                    case ("Kana"):
                        value = DriverComboBoxSortType.Kana;
                        break;

                    default:
                        value = DriverComboBoxSortType.DriverCode;
                        break;
                }

                return value;
            }
        }

        /// <summary>
        /// 配送業者請求書の請求金額項目名を設定する
        /// </summary>
        public static string DriverBillAllowance1
        {
            // Reads the key RiderBillAllowance1 rather than DriverBillAllowance1, so the setting
            // must be stored under the Rider name. DriverBillAllowance2 and the four
            // DriverBillExtraCharge properties follow the same Rider key naming. The discount,
            // summary and title properties use Driver keys.
            get { return s_SystemInfo.GetValue("RiderBillAllowance1") ?? ""; }
        }

        /// <summary>
        /// 配送業者請求書の請求金額項目名を設定する
        /// </summary>
        public static string DriverBillAllowance2
        {
            get { return s_SystemInfo.GetValue("RiderBillAllowance2") ?? ""; }
        }

        /// <summary>
        /// 配送業者請求書の控除金額項目名を設定する
        /// </summary>
        public static string DriverBillDiscountName1
        {
            get { return s_SystemInfo.GetValue("DriverBillDiscountName1") ?? ""; }
        }

        /// <summary>
        /// 配送業者請求書の控除金額項目名を設定する
        /// </summary>
        public static string DriverBillDiscountName2
        {
            get { return s_SystemInfo.GetValue("DriverBillDiscountName2") ?? ""; }
        }

        /// <summary>
        /// 配送業者請求書の控除金額項目名を設定する
        /// </summary>
        public static string DriverBillDiscountName3
        {
            get { return s_SystemInfo.GetValue("DriverBillDiscountName3") ?? ""; }
        }

        /// <summary>
        /// 配送業者請求書の控除金額項目名を設定する
        /// </summary>
        public static string DriverBillDiscountName4
        {
            get { return s_SystemInfo.GetValue("DriverBillDiscountName4") ?? ""; }
        }

        /// <summary>
        /// 配送業者請求書の立替金額項目名を設定する
        /// </summary>
        public static string DriverBillExtraCharge1
        {
            get { return s_SystemInfo.GetValue("RiderBillExtraCharge1") ?? ""; }
        }

        /// <summary>
        /// 配送業者請求書の立替金額項目名を設定する
        /// </summary>
        public static string DriverBillExtraCharge2
        {
            get { return s_SystemInfo.GetValue("RiderBillExtraCharge2") ?? ""; }
        }

        /// <summary>
        /// 配送業者請求書の立替金額項目名を設定する
        /// </summary>
        public static string DriverBillExtraCharge3
        {
            get { return s_SystemInfo.GetValue("RiderBillExtraCharge3") ?? ""; }
        }

        /// <summary>
        /// 配送業者請求書の立替金額項目名を設定する
        /// </summary>
        public static string DriverBillExtraCharge4
        {
            get { return s_SystemInfo.GetValue("RiderBillExtraCharge4") ?? ""; }
        }

        /// <summary>
        /// 配送業者請求書の備考一般行を取得する
        /// </summary>
        public static string DriverBillSummary
        {
            get { return s_SystemInfo.GetValue("DriverBillSummary") ?? ""; }
        }

        /// <summary>
        /// 配送業者請求書タイトルを設定する
        /// </summary>
        public static string DriverBillTitle1
        {
            get { return s_SystemInfo.GetValue("DriverBillTitle1") ?? ""; }
        }

        /// <summary>
        /// 配送業者請求書タイトルを設定する
        /// </summary>
        public static string DriverBillTitle2
        {
            get { return s_SystemInfo.GetValue("DriverBillTitle2") ?? ""; }
        }

        /// <summary>
        /// 配送業者請求で配送料を表示するか
        /// </summary>
        public static bool IsDriverBillPriceVisible
        {
            get
            {
                bool value = false;
                // Reads the key DriverBillPriceVisible, without the Is prefix of the property
                // name.
                string sValue = s_SystemInfo.GetValue("DriverBillPriceVisible");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 配送業者請求書で売上金額を表示するかを設定する
        /// </summary>
        public static bool IsDriverBillSalesVisible
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsDriverBillSalesVisible");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 配送業者請求書で明細単位の請求金額が０円のデータを出力対象にするか
        /// </summary>
        public static bool IsDalronoDriverBillRerport
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsDalronoDriverBillRerport");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 配送業者請求書で住所番地を郵便物発送先に設定する
        /// </summary>
        public static bool IsPostalAddressOfDriverBill
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsPostalAddressOfDriverBill");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 配送業者請求書での明細請求書印刷用紙を取得する
        /// </summary>
        public static string PrintSizeOfDriverBillCards
        {
            get
            {
                // Any non-empty text replaces the A4 default as is, with no check that it names a
                // paper size.
                string value = "A4";
                string sValue = s_SystemInfo.GetValue("PrintSizeOfDriverBillCards");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue;
                }
                return value;
            }
        }

        /// <summary>
        /// 配送業者請求書での明細の配送において、請求金額が0円の行を表示するか否か
        /// </summary>
        public static bool ShowNoChargeOfDriverBillDetail
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("ShowNoChargeOfDriverBillDetail");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 配送業者請求書に印刷するレポートを１ヶ月分の内容で印刷するか
        /// </summary>
        public static bool UseMultiDriverBillReport
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("UseMultiDriverBillReport");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 配達状況画面の売掛回収日をどの日付にかけるか決める
        /// </summary>
        public static DefaultAccountDateType DefaultAccountDateType
        {
            get { return s_SystemInfo._DefaultAccountDateType; }
        }

        /// <summary>
        /// 請求書で表示する営業課、担当のデフォルト値を取得する
        /// </summary>
        public static int DefaultBiller
        {
            get
            {
                // No range check: unset gives 0, and other text passes through ToInt32.
                var value = 0;
                string sValue = s_SystemInfo.GetValue("DefaultBiller");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToInt32();
                }
                return value;
            }
        }

        /// <summary>
        /// 請求書でのレポート情報の初期値タイプを設定する
        /// </summary>
        public static DefaultBillReportType DefaultBillReportType
        {
            get
            {
                // Only numeric text is considered. A word such as 'Standard', or a number with no
                // matching enum member, leaves DefaultBillReportType.Standard.
                var value = DefaultBillReportType.Standard;
                string sValue = s_SystemInfo.GetValue("DefaultBillReportType");
                if (!string.IsNullOrEmpty(sValue))
                {
                    // Information.IsNumeric decides whether the text reaches Convert.ToInt32.
                    // Casting an int to an enum never fails, even for undefined numbers, which is
                    // why Enum.IsDefined checks the result.
                    if (Microsoft.VisualBasic.Information.IsNumeric(sValue))
                    {
                        value = (DefaultBillReportType)Convert.ToInt32(sValue);
                        if (!Enum.IsDefined(typeof(DefaultBillReportType), value)) { value = DefaultBillReportType.Standard; }
                    }
                }
                return value;
            }
        }

        /// <summary>
        /// 配送業者請求書の前受を高速に付替えるかどうか
        /// </summary>
        public static bool IsChangeAdvanceToTollwayOfDriverBill
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("IsChangeAdvanceToTollwayOfDriverBill");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 配送業者請求書の傭車パターンを車番に付け替えるかどうか
        /// </summary>
        public static bool IsChangePatternToCarNumberOfDriverBill
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("IsChangePatternToCarNumberOfDriverBill");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 入金画面を非表示にするかどうか
        /// </summary>
        public static bool IsHiddenPayment
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsHiddenPayment");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 請求書のヘッダに消費税額のRow情報を入力するか否か
        /// </summary>
        public static bool IsShowTaxOfBillHeader
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsShowTaxOfBillHeader");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 請求書の総合計金額を税抜きにするか税込みにするか
        /// </summary>
        public static bool IsTaxInclusiveTotal
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("IsTaxInclusiveTotal");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 請求書の距離項目の有無
        /// </summary>
        public static bool IsVisibleBillDistance
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsVisibleBillDistance");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 請求書の請求期間の項目がレポートに印刷するかどうか
        /// </summary>
        public static bool IsVisibleBillPeriod
        {
            // IsVisibleBillPeriod, IsVisibleBillPrintDateTime and IsVisibleBillSeal are snapshots.
            // The other bill visibility flags around them read the dictionary on each access.
            get { return s_SystemInfo._IsVisibleBillPeriod; }
        }

        /// <summary>
        /// 請求書での印刷日時の項目がレポートに印刷するかどうか
        /// </summary>
        public static bool IsVisibleBillPrintDateTime
        {
            get { return s_SystemInfo._IsVisibleBillPrintDateTime; }
        }

        /// <summary>
        /// 請求書での担当者の表示オプションを取得する
        /// </summary>
        public static bool IsVisibleBillPrintOperator
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsVisibleBillPrintOperator");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// [未実装、Iniファイルでの設定取得]
        /// 請求書の捺印項目がレポートに印刷するかどうか
        /// </summary>
        public static bool IsVisibleBillSeal
        {
            get { return s_SystemInfo._IsVisibleBillSeal; }
        }

        /// <summary>
        /// 請求書でＣａｒｒｙ、Ｏｖｅｒの項目がレポートに印刷するかどうか
        /// </summary>
        public static bool IsVisibleCarryOver
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsVisibleCarryOver");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 残高請求書明細で配送しの文字が印刷されるかどうか
        /// </summary>
        public static bool IsVisibleDriverNameOnBillDetail
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsVisibleDriverNameOnBillDetail");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 請求書のフッタに入金予定の項目の有無
        /// </summary>
        public static bool IsVisiblePayPlanDate
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsVisiblePayPlanDate");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 請求書内での現請求の項目がレポートに印刷するかどうか
        /// </summary>
        public static bool IsVisiblePresentBalance
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsVisiblePresentBalance");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 残高請求書内で前月売上値引を表示するかどうか
        /// </summary>
        public static bool IsVisiblePreviousAdjustment
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsVisiblePreviousAdjustment");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 請求書内での前残の項目がレポートに印刷するかどうか
        /// </summary>
        public static bool IsVisiblePreviousCharge
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsVisiblePreviousCharge");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 請求書内での入金の項目がレポートに印刷するかどうか
        /// </summary>
        public static bool IsVisiblePreviousReceipt
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsVisiblePreviousReceipt");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 請求書のフッタに総合計税額の項目の有無
        /// </summary>
        public static bool IsVisibleTotalTaxOnFooter
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("IsVisibleTotalTaxOnFooter");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 請求書への会社印の挿入オプションを取得する
        /// </summary>
        public static bool ShowCorporateSeal
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("ShowCorporateSeal");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 残高請求書明細で金額を表示しないオプションを取得する
        /// </summary>
        public static bool ShowNoChargeOfBillDetail
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("ShowNoChargeOfBillDetail");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 請求書で印鑑を全てのページで表示するかどうか
        /// </summary>
        public static bool ShowSealAllPages
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("ShowSealAllPages");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 配送状況一部変更時に減額配送,還付配送,調整配送,調整=0,返品配送,皮算のみ選択可能にするか
        /// </summary>
        public static bool UseReceiptAdjustment
        {
            get
            {
                bool value = false;
                string sValue = s_SystemInfo.GetValue("UseReceiptAdjustment");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// 帳票の枠線の色を取得する
        /// </summary>
        public static System.Drawing.Color BillBorderColor
        {
            // Color.FromName accepts known color names such as 'Red' or 'WhiteSmoke'. An unset key
            // passes an empty string, and an empty or unknown name yields a Color whose
            // IsKnownColor is false and whose ARGB components are all zero. The other Bill color
            // properties behave the same way.
            get { return System.Drawing.Color.FromName(s_SystemInfo.GetValue("BillBorderColor")); }
        }

        /// <summary>
        /// 帳票の偶数行の色を取得する
        /// </summary>
        public static System.Drawing.Color BillEvenRowColor
        {
            get { return System.Drawing.Color.FromName(s_SystemInfo.GetValue("BillEvenRowColor")); }
        }

        /// <summary>
        /// 帳票のフッタの背景色を取得する
        /// </summary>
        public static System.Drawing.Color BillFooterBackColor
        {
            get { return System.Drawing.Color.FromName(s_SystemInfo.GetValue("BillFooterBackColor")); }
        }

        /// <summary>
        /// 帳票の文字色を取得する
        /// </summary>
        public static System.Drawing.Color BillForegroundColor
        {
            get { return System.Drawing.Color.FromName(s_SystemInfo.GetValue("BillForegroundColor")); }
        }

        /// <summary>
        /// 帳票のヘッダの背景色を取得する
        /// </summary>
        public static System.Drawing.Color BillHeaderBackColor
        {
            get { return System.Drawing.Color.FromName(s_SystemInfo.GetValue("BillHeaderBackColor")); }
        }

        /// <summary>
        /// 帳票のヘッダの文字色を取得する
        /// </summary>
        public static System.Drawing.Color BillHeaderForeColor
        {
            get { return System.Drawing.Color.FromName(s_SystemInfo.GetValue("BillHeaderForeColor")); }
        }

        /// <summary>
        /// 残高請求書で現請求という項目名に別名を付けて表示するかどうかを設定する
        /// </summary>
        public static string PresentChargeName 
        { 
            // Each of these label properties returns empty text when unset, leaving the caller to
            // choose the label.
            get { return s_SystemInfo.GetValue("PresentChargeName") ?? ""; } 
        }

        /// <summary>
        /// 残高請求書の前残高金額の項目名を変更します。
        /// </summary>
        public static string PreviousChargeName 
        { 
            get { return s_SystemInfo.GetValue("PreviousChargeName") ?? ""; } 
        }

        /// <summary>
        /// 残高請求書の入金金額の項目名を変更します。
        /// </summary>
        public static string PreviousReceiptName 
        { 
            get { return s_SystemInfo.GetValue("PreviousReceiptName") ?? ""; } 
        }

        /// <summary>
        /// 残高請求書の売上値引金額の項目名を変更します。
        /// </summary>
        public static string PreviousAdjustmentName 
        { 
            get { return s_SystemInfo.GetValue("PreviousAdjustmentName") ?? ""; } 
        }

        /// <summary>
        /// 残高請求書のCarryOver項目名を取得する
        /// </summary>
        public static string CarryOverName
        { 
            get { return s_SystemInfo.GetValue("CarryOverName") ?? ""; } 
        }

        /// <summary>
        /// 残高請求書の現残高の名称を取得する
        /// </summary>
        public static string PresentBalanceName 
        { 
            get { return s_SystemInfo.GetValue("PresentBalanceName") ?? ""; } 
        }

        /// <summary>
        /// 配達状況でドライバー前受を表示するか否かを取得する
        /// </summary>
        public static bool ShowDepositAmountInSalesList
        {
            get
            {
                var value = false;
                string sValue = s_SystemInfo.GetValue("ShowDepositAmountInSalesList");
                if (!string.IsNullOrEmpty(sValue))
                {
                    value = sValue.ToBool();
                }
                return value;
            }
        }

        /// <summary>
        /// CSV出力時のエンコード
        /// </summary>
        public static Encoding CsvEncoding
        {
            get
            {
                // CSV出力時のエンコード
                var encoding = Encoding.UTF8;

                // Underscores are removed and the text is upper-cased with the current culture
                // before comparing. So 'Shift_JIS', 'shiftjis' and 'SHIFT_JIS' select Shift_JIS,
                // while 'Shift-JIS', 'sjis' or an unset key keep UTF-8.
                if (s_SystemInfo.GetValue("CsvEncoding")?.Replace("_", "").ToUpper() == "SHIFTJIS")
                {
                    encoding = Encoding.GetEncoding("Shift_JIS");
                }

                return encoding;
            }
        }

        /// <summary>
        /// 保持している設定情報・都道府県情報をクリアします。
        /// </summary>
        public static void Clear()
        {
            // アプリケーション情報の辞書をクリア
            s_SystemInfo._dictionary.Clear();

            // 都道府県情報をクリア
            s_SystemInfo._Prefectures.Clear();
        }

        /// <summary>
        /// アプリケーション情報からアプリケーション名を取得します。
        /// 情報が取得できない場合は、<c>AssemblyTitle</c>を返します。
        /// </summary>
        /// <returns>稼働アプリケーション名。</returns>
        private static string GetApplicationName()
        {
            // Without a connection string, the title from the executing assembly's
            // AssemblyTitleAttribute is used. GetCustomAttribute returns null when the attribute
            // is absent, so the assembly must carry one.
            if (!ConnectionInfo.HasConnectionString) { return Assembly.GetExecutingAssembly().GetCustomAttribute<AssemblyTitleAttribute>().Title; }

            // An empty dictionary, such as after a failed read or Clear, also falls back to the
            // assembly title, not to AppName.
            if (!s_SystemInfo._dictionary.Any()) { return Assembly.GetExecutingAssembly().GetCustomAttribute<AssemblyTitleAttribute>().Title; }

            // Once settings are loaded, the ApplicationName key wins, and an empty value falls
            // back to AppName. So a key set to X gives X, and a missing key gives the AppName
            // default.
            var value = s_SystemInfo.GetValue("ApplicationName");
            if (string.IsNullOrEmpty(value))
            {
                value = SystemInfo.AppName;
            }
            return value;
        }

        /// <summary>
        /// <c>bool</c>型変数に対する初期化共通処理。
        /// </summary>
        /// <param name="key">処理対象変数に割り当てられた<c>key</c>。</param>
        /// <returns>取得した値。</returns>
        private static bool GetBool(string key)
        {
            // Used by SetPoperties for the snapshot fields, with the same rule as the live bool
            // properties: missing or empty text gives false, and anything else goes through
            // ToBool.
            var value = false;

            var sValue = s_SystemInfo.GetValue(key);
            if (!string.IsNullOrEmpty(sValue))
            {
                value = sValue.ToBool();
            }
            return value;
        }

        /// <summary>
        /// 売掛回収日を特定する項目の値を取得する
        /// </summary>
        /// <returns>0:登録日,1:作業日,2:配送日,3:入力日</returns>
        private static DefaultAccountDateType GetDefaultAccountDateType()
        {
            // RegistDate is kept for empty or non-numeric text. A number is cast to the enum and
            // replaced by RegistDate when Enum.IsDefined rejects it, so '2' maps to the member
            // whose value is 2, and '9' maps to RegistDate if no member has value 9.
            var value = DefaultAccountDateType.RegistDate;

            var sValue = s_SystemInfo.GetValue("DefaultAccountDateType");
            if (!string.IsNullOrEmpty(sValue))
            {
                if (Microsoft.VisualBasic.Information.IsNumeric(sValue))
                {
                    value = (DefaultAccountDateType)Convert.ToInt32(sValue);
                    if (!Enum.IsDefined(typeof(DefaultAccountDateType), value)) { value = DefaultAccountDateType.RegistDate; }
                }
            }
            return value;
        }

        /// <summary>
        /// 配送先スケジュールの表示書式を表す値を取得します。
        /// </summary>
        /// <returns>
        /// <c>DateTimeFormatType</c>のいずれかを返す。
        /// 未定義の場合は、<c>DateTimeFormatType.Time</c>を返す。
        /// </returns>
        private static DateTimeFormatType GetDeliverySpotScheduleFormat()
        {
            DateTimeFormatType value;
            // GetValue returns an empty string for a missing key, so ToLower always has text to
            // work on and an unset key reaches the default branch. Lower-casing lets 'DateTime'
            // and 'DATE' match.
            var sValue = s_SystemInfo.GetValue("DeliverySpotScheduleFormat").ToLower() ?? "";
            switch (sValue)
            {
                case ("0"):
                case ("time"):
                    value = DateTimeFormatType.Time;
                    break;

                case ("1"):
                case ("date"):
                    value = DateTimeFormatType.Date;
                    break;

                case ("2"):
                case ("datetime"):
                    value = DateTimeFormatType.DateTime;
                    break;

                default:
                    value = DateTimeFormatType.Time;
                    break;
            }

            return value;
        }

        /// <summary>
        /// <c>Int32</c>型変数に対する初期化共通処理。
        /// </summary>
        /// <param name="key">処理対象変数に割り当てられた<c>key</c>。</param>
        /// <returns>取得した値。</returns>
        private static int GetInt32(string key)
        {
            // Returns 0 for a missing or empty key. Unlike AverageSpeed, no floor is applied, so a
            // RedMinute setting of 0 stays 0.
            var value = 0;
            var sValue = s_SystemInfo.GetValue(key);
            if (!string.IsNullOrEmpty(sValue))
            {
                value = sValue.ToInt32();
            }
            return value;
        }

        /// <summary>
        /// 現在保持している差し引き都道府県情報に基づき、住所情報から都道府県名を消去します。
        /// </summary>
        /// <param name="address">
        /// 住所情報。
        /// </param>
        /// <returns>
        /// 変換した<c>address</c>。
        /// </returns>
        public static string GetOmitPrefectureName(string address)
        {
            // A null address is returned as null. Each non-empty configured name is removed
            // wherever it appears in the text, not only at the start: first DefaultPrefecture,
            // then OmitPrefecture1 to OmitPrefecture4. A name is not removed if the text at that
            // point equals it exactly.
            string wAddress = address;
            if (wAddress == null) { return wAddress; }
            // An address that is only the prefecture name is kept whole. With DefaultPrefecture
            // '大阪府', '大阪府大阪市' becomes '大阪市', while '大阪府' alone stays '大阪府'. Before the first
            // Reset, _DefaultPrefecture is null and this step is skipped.
            if (!string.IsNullOrEmpty(s_SystemInfo._DefaultPrefecture) && (wAddress ?? "") != (s_SystemInfo._DefaultPrefecture ?? ""))
            {
                wAddress = wAddress.Replace(s_SystemInfo._DefaultPrefecture, "");
            }
            if (!string.IsNullOrEmpty(s_SystemInfo._OmitPrefecture1))
            {
                // The equality test uses the text left after earlier removals. With default '大阪府'
                // and OmitPrefecture1 '京都府', '京都府京都市' passes the first step unchanged and then
                // becomes '京都市'.
                if ((wAddress ?? "") != (s_SystemInfo._OmitPrefecture1 ?? ""))
                {
                    wAddress = wAddress.Replace(s_SystemInfo._OmitPrefecture1, "");
                }
            }
            if (!string.IsNullOrEmpty(s_SystemInfo._OmitPrefecture2))
            {
                if ((wAddress ?? "") != (s_SystemInfo._OmitPrefecture2 ?? ""))
                {
                    wAddress = wAddress.Replace(s_SystemInfo._OmitPrefecture2, "");
                }
            }
            if (!string.IsNullOrEmpty(s_SystemInfo._OmitPrefecture3))
            {
                if ((wAddress ?? "") != (s_SystemInfo._OmitPrefecture3 ?? ""))
                {
                    wAddress = wAddress.Replace(s_SystemInfo._OmitPrefecture3, "");
                }
            }
            if (!string.IsNullOrEmpty(s_SystemInfo._OmitPrefecture4))
            {
                if ((wAddress ?? "") != (s_SystemInfo._OmitPrefecture4 ?? ""))
                {
                    wAddress = wAddress.Replace(s_SystemInfo._OmitPrefecture4, "");
                }
            }
            return wAddress;
        }

        /// <summary>
        /// 都道府県情報から指定の都道府県番号に対応する都道府県名を取得します。
        /// </summary>
        /// <param name="id">
        /// 都道府県番号。1(北海道)～47(沖縄県)の間で指定。
        /// </param>
        /// <returns>
        /// 現在保持している都道府県情報から、都道府県番号<c>id</c>に対応する都道府県名。
        /// </returns>
        public static string GetPrefectureName(int id)
        {
            // -1 の場合は空文字を返す
            if (id == -1) { return ""; }

            // -1 was handled above as 'none'. This range check admits 0 through 47.
            if (id < 0 || id > 47)
            {
                throw new ArgumentOutOfRangeException("id", string.Format("都道府県番号が範囲を超えてます。(渡された値={0})", id));
            }
            // An id that passes the range check must still exist in the held list. First throws
            // InvalidOperationException when no prefecture has that Id, including when the list is
            // empty after Clear.
            return s_SystemInfo._Prefectures.First(pref => pref.Id == id).Name;
        }

        /// <summary>
        /// <c>String</c>型変数に対する初期化共通処理。
        /// </summary>
        /// <param name="key">処理対象変数に割り当てられた<c>key</c>。</param>
        /// <returns>取得した値。</returns>
        private static string GetString(string key)
        {
            // GetValue already returns an empty string for a missing key. The ?? also turns a null
            // stored through SetValue into an empty string.
            var value = s_SystemInfo.GetValue(key) ?? "";
            return value;
        }

        /// <summary>
        /// 消費税の端数処理設定を取得します。
        /// </summary>
        /// <returns>
        /// 未定義の場合は、<c>RoundType.Floor</c>を返す。
        /// </returns>
        private static RoundType GetTaxRoundType()
        {
            RoundType value;
            // Lower-cased before the switch, so 'Ceiling', 'CEIL' and '1' all give Ceil, and
            // 'Round' or '2' give Round. Empty text, unknown text and other numbers such as '3'
            // give Floor.
            var sValue = s_SystemInfo.GetValue("TaxRoundType").ToLower() ?? "";
            switch (sValue)
            {
                case ("floor"):
                case ("0"):
                    value = RoundType.Floor;
                    break;

                case ("ceil"):
                case ("ceiling"):
                case ("1"):
                    value = RoundType.Ceil;
                    break;

                case ("round"):
                case ("2"):
                    value = RoundType.Round;
                    break;

                default:
                    value = RoundType.Floor;
                    break;
            }

            return value;
        }

        /// <summary>
        /// 消費税の設定を取得します。
        /// </summary>
        /// <returns><c>TaxType</c>のいずれかを返す。</returns>
        private static TaxType GetTaxType()
        {
            var value = TaxType.Outside;

            // Reads the key ZeiType, not TaxType. Only 'inside', in any case, gives Inside;
            // 'outside', an unset key or any other text keeps Outside.
            var sValue = s_SystemInfo.GetValue("ZeiType").ToLower() ?? "";
            if (sValue == "inside") { value = TaxType.Inside; }

            return value;
        }

        /// <summary>
        /// 管理者クライアントで使用する項目の設定値を取得する
        /// </summary>
        /// <remarks>
        /// 辞書に<c>key</c>が存在しない場合、<c>String</c>型変数には
        /// <c>String.Empty</c>を設定します。
        /// </remarks>
        /// <param name="key">設定に割り当てられた変数名。</param>
        /// <returns>設定に割り当てられた値。</returns>
        private string GetValue(string key)
        {
            string value;
            // A missing key gives string.Empty, which every live property treats as unset. A
            // stored value is returned as is, including the empty value that the query's coalesce
            // makes from a NULL column.
            if (!_dictionary.TryGetValue(key, out value)) { value = string.Empty; }
            return value;
        }

        /// <summary>
        /// 渡された値が、現在使用中の<c>DeliverySpotScheduleFormat</c>のフォーマットに適合するか否かを判定する。
        /// </summary>
        /// <param name="value">判定を行う値。</param>
        /// <returns>
        /// <para>値が<c>DeliverySpotScheduleFormat</c>のフォーマットで表現可能な場合、<c>True</c>。</para>
        /// <para>値が<c>DeliverySpotScheduleFormat</c>のフォーマットで表現不能な場合、<c>False</c>。</para>
        /// </returns>
        public static bool IsDateTimeFormat(object value)
        {
            // Date selects 'MM/dd', while Time and DateTime both use 'MM/dd HH:mm', so a bare time
            // like '09:30' never passes. Under Date, '03/15' gives true; under the other two
            // formats, '03/15 09:30' gives true.
            var format = s_SystemInfo._DeliverySpotScheduleFormat == DateTimeFormatType.Date ? "MM/dd" : "MM/dd HH:mm";

            DateTime result;
            // value.ToString() is parsed exactly, with the invariant culture and
            // DateTimeStyles.None, so leading or trailing spaces make the match fail.
            return DateTime.TryParseExact(value.ToString(), format
                                                          , System.Globalization.DateTimeFormatInfo.InvariantInfo
                                                          , System.Globalization.DateTimeStyles.None
                                                          , out result);
        }

        /// <summary>
        /// DBに繋がっているサーバーから設定情報・都道府県情報を再読込します。
        /// </summary>
        /// <return>
        /// サーバーへの接続に失敗した場合は、<c>False</c>を返します。
        /// </return>
        public static bool Reset()
        {
            // Prefectures load before the settings, and SetPoperties runs last because
            // SetDefaultPrefectureId and SetDefaultPrefecture read both. If Prefectures.Create
            // throws, the old settings stay. If the settings query throws after SetInfo has
            // cleared the dictionary, the dictionary can be left empty. In either case
            // SetPoperties does not run, the snapshots keep their previous values, and the method
            // returns false.
            var rtn = false;
            try
            {
                // 都道府県情報を作成(エリアチェック・高速道路の都道府県情報・・)
                s_SystemInfo._Prefectures = Prefectures.Create();
                s_SystemInfo.SetInfo();
                SetPoperties();
                rtn = true;
            }
            catch (MySqlException)
            {
                // Each caught failure shows a blocking message box with DefaultDesktopOnly, so it
                // appears on the default desktop without an owner window. Exception types other
                // than these three propagate to the caller.
                MessageBox.Show("サーバーへの接続に失敗しました。暫く時間を置いてから再度操作下さい。",
                    "システム情報", MessageBoxButton.OK, MessageBoxImage.None, MessageBoxResult.OK,
                    MessageBoxOptions.DefaultDesktopOnly);
            }
            catch (WebException)
            {
                MessageBox.Show("サーバーへの接続に失敗しました。ネットワークに障害が発生しています。" +
                    Environment.NewLine + "暫く時間を置いてから再度操作するか、管理者に確認ください。",
                    "システム情報", MessageBoxButton.OK, MessageBoxImage.None, MessageBoxResult.OK,
                    MessageBoxOptions.DefaultDesktopOnly);
            }
            catch (TimeoutException)
            {
                MessageBox.Show("サーバーへの接続に失敗しました。暫く時間を置いてから再度操作下さい。",
                    "システム情報", MessageBoxButton.OK, MessageBoxImage.None, MessageBoxResult.OK,
                    MessageBoxOptions.DefaultDesktopOnly);
            }
            return rtn;
        }

        /// <summary>
        /// DBに繋がっているサーバーから設定情報・都道府県情報を再読込します。
        /// </summary>
        /// <param name="db">対象のDB。</param>
        public static void Reset(MySqlFacade db)
        {
            // The caller supplies and owns the connection. Nothing is caught here, so a read
            // failure reaches the caller with the same partial-update state described for Reset().
            s_SystemInfo._Prefectures = Prefectures.Create(db);
            s_SystemInfo.SetInfo(db);
            SetPoperties();
        }

        /// <summary>
        /// アプリケーションの設定情報を保持しているプロパティに値をセットして行きます。
        /// </summary>
        private static void SetPoperties()
        {
            // Every snapshot field is rewritten from the dictionary as it is at this moment. It is
            // called only from the two Reset overloads, after SetInfo has refilled the dictionary.
            s_SystemInfo._ApplicationName = GetApplicationName();
            s_SystemInfo._GcTextKanaFormat = GetString("GcTextKanaFormat");
            
            s_SystemInfo._IsCustomerEditerLocked = GetBool("IsCustomerEditerLocked");
            s_SystemInfo._IsHiddenIncompleteCustomer = GetBool("IsHiddenIncompleteCustomer");
            s_SystemInfo._IsQuaveto = GetBool("IsQuaveto");
            s_SystemInfo._IsSyveRa = GetBool("IsSyveRa");

            // Both methods read the DefaultPref key independently, and neither uses the other's
            // result, so swapping them changes nothing.
            s_SystemInfo.SetDefaultPrefectureId();
            s_SystemInfo.SetDefaultPrefecture();

            s_SystemInfo._IsSearchDisplayedAddressNumber = GetBool("IsSearchDisplayedAddressNumber");

            s_SystemInfo._OmitPrefecture1 = GetString("OmitPrefecture1");
            s_SystemInfo._OmitPrefecture2 = GetString("OmitPrefecture2");
            s_SystemInfo._OmitPrefecture3 = GetString("OmitPrefecture3");
            s_SystemInfo._OmitPrefecture4 = GetString("OmitPrefecture4");

            s_SystemInfo._RedMinuteArrange = GetInt32("RedMinute_Tehaichu");
            s_SystemInfo._RedMinuteDeliver = GetInt32("RedMinute_Haisouchu2");
            s_SystemInfo._RedMinuteNotyet = GetInt32("RedMinute_Mihaisha");
            s_SystemInfo._RedMinuteReceipt = GetInt32("RedMinute_Hikitorichu");

            // For each enum snapshot, the conversion helper returns its documented default for
            // unset or unknown text. So _DeliverySpotScheduleFormat, _TaxRoundType, _TaxType and
            // _DefaultAccountDateType always hold a named member.
            s_SystemInfo._DeliverySpotScheduleFormat = GetDeliverySpotScheduleFormat();
            s_SystemInfo._PopupDeliverysAllCutomerInfo = GetBool("PopupDeliverysAllCutomerInfo");
            s_SystemInfo._IsFilterDriverGroup = GetBool("IsFilterDriverGroup");
            s_SystemInfo._IsFormatOfDriverInput = GetBool("IsFormatOfDriverInput");
            s_SystemInfo._IsHiddenVehiclePane = GetBool("IsHiddenVehiclePane");
            s_SystemInfo._IsShowDayWeight = GetBool("IsShowDayWeight");
            s_SystemInfo._IsShowDeliveryWeight = GetBool("IsShowDeliveryWeight");
            s_SystemInfo._UsePatternBackColor = GetBool("UsePatternBackColor");
            s_SystemInfo._IsSearchCustomerAllType = GetBool("IsSearchCustomerAllType");
            s_SystemInfo._IsValidateUpdateCustomerInfo = GetBool("IsValidateUpdateCustomerInfo");

            s_SystemInfo._UseHomeDelivery = GetBool("UseHomeDelivery");
            s_SystemInfo._UsePackingAndWeight = GetBool("UsePackingAndWeight");
            s_SystemInfo._TaxRoundType = GetTaxRoundType();
            s_SystemInfo._TaxType = GetTaxType();
            s_SystemInfo._UseTemporaryTable = GetBool("UseTemporaryTable");

            s_SystemInfo._DefaultAccountDateType = GetDefaultAccountDateType();

            s_SystemInfo._IsVisibleBillPeriod = GetBool("IsVisibleBillPeriod");
            s_SystemInfo._IsVisibleBillPrintDateTime = GetBool("IsVisibleBillPrintDateTime");
            s_SystemInfo._IsVisibleBillSeal = GetBool("IsVisibleBillSeal");
        }

        /// <summary>
        /// 都道府県情報からデフォルトに設定すべき都道府県名を求めて設定します。
        /// </summary>
        private void SetDefaultPrefecture()
        {
            // An unset key falls back to 東京都 without consulting the list. A set key is checked
            // only when the list exists and is non-empty; with a null or empty list, the
            // configured text is kept even if it names no prefecture.
            var DefaultPref = GetValue("DefaultPref");
            if (string.IsNullOrEmpty(DefaultPref))
            {
                DefaultPref = "東京都";
            }
            else
            {
                // 都道府県情報がリードされている場合（Not Empty）は、対象情報を参照して
                // 都道府県が一致するか否かを確認する。
                // 一致しない場合には、日本に属さないデータが都道府県情報に割り当てられて
                // いるものと判断して"東京都"を割り当てる。

                if (_Prefectures != null)
                {
                    if (_Prefectures.Any())
                    {
                        var pref = _Prefectures.FirstOrDefault(p => p.Name == DefaultPref).Name;
                        if (string.IsNullOrEmpty(pref))
                        {
                            DefaultPref = "東京都";
                        }
                    }
                }
            }
            // Writes through s_SystemInfo instead of this. The method is called only on
            // s_SystemInfo, so both refer to the same instance.
            s_SystemInfo._DefaultPrefecture = DefaultPref;
        }

        /// <summary>
        /// ※
        /// アプリケーション起動を開始する都道府県Indexを求めて、アプリケーション内に保持します。
        /// </summary>
        private void SetDefaultPrefectureId()
        {
            // 13 is the fallback Id whenever the lookup below cannot run or finds no usable Id. It
            // is assigned first, so every early return leaves it in place.
            _defaultPrefectureId = 13;

            if (!ConnectionInfo.HasConnectionString) { return; }

            // An empty dictionary, meaning no settings were read, or a null list, meaning design
            // mode or a failed read, ends the search.
            if (!_dictionary.Any()) { return; }
            if (_Prefectures == null) { return; }

            var DefaultPref = "";
            // TryGetValue sets DefaultPref to null on a miss, hence the reset to an empty string.
            // The comparison below also maps null names to empty text.
            if (!_dictionary.TryGetValue("DefaultPref", out DefaultPref)) { DefaultPref = ""; }

            // With DefaultPref empty, the search looks for a prefecture whose name is null or
            // empty.
            var defPrefecture = _Prefectures.FirstOrDefault(p => (p.Name ?? "") == (DefaultPref ?? ""));
            // Only a non-zero Id replaces 13, so a match whose Id is 0 is treated like no match.
            if (defPrefecture.Id != 0)
            {
                _defaultPrefectureId = defPrefecture.Id;
            }
        }

        /// <summary>初期化処理</summary>
        private void SetInfo()
        {
            // Without a connection string, no database is opened and the dictionary keeps its
            // current contents, which in the constructor means empty.
            if (!ConnectionInfo.HasConnectionString) { return; }

            // The facade is created and disposed here. Reset(db) instead passes a caller-owned
            // facade straight to SetInfo(db).
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                SetInfo(db);
            }
        }

        /// <summary>
        /// DBに繋がっているサーバーから設定情報を読込みます。
        /// </summary>
        /// <param name="db">対象のDB。</param>
        private void SetInfo(MySqlFacade db)
        {
            // Clearing first means that if the query below throws, the dictionary is left empty
            // instead of holding the old settings. On success, the cleared object is replaced by
            // the ToDictionary result, not refilled.
            _dictionary.Clear();

            var commandText = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(commandText, MethodBase.GetCurrentMethod());

            commandText.AppendLine("Select ");
            // coalesce turns NULL keys and values into empty strings, so row[0].ToString() and
            // row[1].ToString() never see DBNull. A NULL value then looks the same as a missing
            // key to the live properties.
            commandText.AppendLine("	coalesce(search_key, '') as search_key, ");
            commandText.AppendLine("	coalesce(value, '') as value ");
            commandText.AppendLine("from m_system; ");

            // ディクショナリに都道府県以外の設定値をセット
            using (var dbtable = db.GetDataTable(commandText.ToString()))
            {
                // Columns are read by position: 0 is search_key and 1 is value. Each search_key
                // must be unique, because ToDictionary throws ArgumentException on a duplicate,
                // and that type is not caught by the constructor or Reset(). Two rows whose keys
                // both become '' after coalesce also count as duplicates.
                _dictionary = dbtable.AsEnumerable()
                    .ToDictionary(row => row[0].ToString(), row => row[1].ToString());
                dbtable.Reset();
            }
        }

        /// <summary>
        /// 保持している情報をクリアし、インスタンスを保持していない状態にします。
        /// </summary>
        public static void Terminate()
        {
            // Empties the dictionary and the prefecture list but leaves the instance and its
            // snapshot fields in place. The static properties stay callable: live lookups return
            // their defaults, and snapshot properties keep their last values.
            SystemInfo.Clear();
            _hasInstance = false;
        }

        /// <summary>
        /// 管理者クライアントで使用する項目の設定値を取得する
        /// </summary>
        /// <remarks>
        /// データが存在しないときは、<c>String.Empty</c> を返します。
        /// </remarks>
        /// <param name="key">設定に割り当てられた変数名。</param>
        /// <returns>設定に割り当てられた値。</returns>
        public static string Value(string key)
        {
            // Public access to the raw stored text, empty when the key is missing. It serves keys
            // without a dedicated property, and OpenStartHour and OpenEndHour use it.
            var value = s_SystemInfo.GetValue(key);

            return value;
        }

        /// <summary>
        /// システム情報を更新します。
        /// </summary>
        /// <param name="key">対応するキー。</param>
        /// <param name="value">格納する値。</param>
        public static void SetValue(string key, string value)
        {
            // Only an UPDATE is issued. A key with no row in m_system is never inserted: zero rows
            // are affected and the dictionary stays unchanged. The key and value are passed as
            // parameters, not spliced into the SQL text.
            var commandText = @"update m_system set value = @value where search_key=@key_name ;";
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                var affactedRows = 0;
                using (var command = new MySqlCommand(commandText))
                {
                    command.Parameters.AddWithValue("@key_name", key);
                    command.Parameters.AddWithValue("@value", value);
                    affactedRows = db.ExecuteNonQuery(command);
                }

                // After a successful update, the dictionary is patched so live-read properties see
                // the new text on their next access. Snapshot properties do not change until a
                // Reset. For example, SetValue('IsQuaveto', 'true') leaves IsQuaveto as it was,
                // while UseVICS reads new text stored under its key straight away.
                if (affactedRows != 0)
                {
                    // 辞書を更新
                    // 辞書に対象項目が存在すれば上書き
                    if (s_SystemInfo._dictionary.ContainsKey(key))
                    {
                        // Overwrites the entry when present. The else branch adds the key when the
                        // row exists in the table but is missing from the dictionary, for example
                        // after Clear or a failed read.
                        s_SystemInfo._dictionary[key] = value;
                    }
                    // 存在しない場合は追加
                    else
                    {
                        s_SystemInfo._dictionary.Add(key, value);
                    }
                }
            }
        }
    }
}
