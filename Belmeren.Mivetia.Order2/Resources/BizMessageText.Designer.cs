namespace Belmeren.Mivetia.Order2.Resources {
    /// <summary>
    ///   ストロングタイプ リソースなどを検索するためのリソース クラスです。
    /// </summary>
    // これは StronglyTypedResourceBuilder クラスが ResGen
    // または Visual Studio のようなツールを使用して自動生成されました。
    // メンバーを追加または削除するには、.ResX ファイルを編集して、/str オプションと共に
    // ResGen を実行し直すか、または VS プロジェクトをビルドし直します。
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    public class BizMessageText {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal BizMessageText() {
        }
        
        /// <summary>
        ///   このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Belmeren.Mivetia.Order2.Resources.BizMessageText", typeof(BizMessageText).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   厳密に型指定されたこのリソース クラスを使用して、すべての検索リソースに対し、
        ///   現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        public static string ConfirmBillWasher {
            get {
                return ResourceManager.GetString("ConfirmBillWasher", resourceCulture);
            }
        }
        
        public static string ConfirmCancelOrder {
            get {
                return ResourceManager.GetString("ConfirmCancelOrder", resourceCulture);
            }
        }
        
        public static string ConfirmCustomerExists {
            get {
                return ResourceManager.GetString("ConfirmCustomerExists", resourceCulture);
            }
        }
        
        public static string ConfirmDeleteOrder {
            get {
                return ResourceManager.GetString("ConfirmDeleteOrder", resourceCulture);
            }
        }
        
        public static string ConfirmNotChargeHoliday {
            get {
                return ResourceManager.GetString("ConfirmNotChargeHoliday", resourceCulture);
            }
        }
        
        public static string ConfirmRegistReceiptMoney {
            get {
                return ResourceManager.GetString("ConfirmRegistReceiptMoney", resourceCulture);
            }
        }
        
        public static string ConfirmUpdateDate {
            get {
                return ResourceManager.GetString("ConfirmUpdateDate", resourceCulture);
            }
        }
        
        public static string ConfirmUpdateDeliverStatus {
            get {
                return ResourceManager.GetString("ConfirmUpdateDeliverStatus", resourceCulture);
            }
        }
        
        public static string RegistedOrder {
            get {
                return ResourceManager.GetString("RegistedOrder", resourceCulture);
            }
        }
        
        public static string RegistedReceiptMoney {
            get {
                return ResourceManager.GetString("RegistedReceiptMoney", resourceCulture);
            }
        }
        
        public static string UpdateFinished {
            get {
                return ResourceManager.GetString("UpdateFinished", resourceCulture);
            }
        }
        
        public static string UpdateOrder {
            get {
                return ResourceManager.GetString("UpdateOrder", resourceCulture);
            }
        }
        
        public static string WarnCustomerHasBilling {
            get {
                return ResourceManager.GetString("WarnCustomerHasBilling", resourceCulture);
            }
        }
        
        public static string WarnCustomerKana {
            get {
                return ResourceManager.GetString("WarnCustomerKana", resourceCulture);
            }
        }
        
        public static string WarnCustomerName {
            get {
                return ResourceManager.GetString("WarnCustomerName", resourceCulture);
            }
        }
        
        public static string WarnCustomerType {
            get {
                return ResourceManager.GetString("WarnCustomerType", resourceCulture);
            }
        }
        
        public static string WarnCustomerZipcode {
            get {
                return ResourceManager.GetString("WarnCustomerZipcode", resourceCulture);
            }
        }
        
        public static string WarnDeleteFixed {
            get {
                return ResourceManager.GetString("WarnDeleteFixed", resourceCulture);
            }
        }
        
        public static string WarnInconsistencyPeriod {
            get {
                return ResourceManager.GetString("WarnInconsistencyPeriod", resourceCulture);
            }
        }
        
        public static string WarnInvalidContractSchedule {
            get {
                return ResourceManager.GetString("WarnInvalidContractSchedule", resourceCulture);
            }
        }
        
        public static string WarnInvalidSchedule {
            get {
                return ResourceManager.GetString("WarnInvalidSchedule", resourceCulture);
            }
        }
        
        public static string WarnInvalidStartEndTime {
            get {
                return ResourceManager.GetString("WarnInvalidStartEndTime", resourceCulture);
            }
        }
        
        public static string WarnNotClientFixed {
            get {
                return ResourceManager.GetString("WarnNotClientFixed", resourceCulture);
            }
        }
        
        public static string WarnNotFindOrder {
            get {
                return ResourceManager.GetString("WarnNotFindOrder", resourceCulture);
            }
        }
        
        public static string WarnNotFixed {
            get {
                return ResourceManager.GetString("WarnNotFixed", resourceCulture);
            }
        }
        
        public static string WarnNotFoundMailAddress {
            get {
                return ResourceManager.GetString("WarnNotFoundMailAddress", resourceCulture);
            }
        }
        
        public static string WarnNotSetContractDate {
            get {
                return ResourceManager.GetString("WarnNotSetContractDate", resourceCulture);
            }
        }
        
        public static string WarnNotSetTime {
            get {
                return ResourceManager.GetString("WarnNotSetTime", resourceCulture);
            }
        }
        
        public static string WarnNotSettingDeliverer {
            get {
                return ResourceManager.GetString("WarnNotSettingDeliverer", resourceCulture);
            }
        }
        
        public static string WarnNotStartEndTime {
            get {
                return ResourceManager.GetString("WarnNotStartEndTime", resourceCulture);
            }
        }
        
        public static string WarnOutsideCondition {
            get {
                return ResourceManager.GetString("WarnOutsideCondition", resourceCulture);
            }
        }
        
        public static string WarnTelephone {
            get {
                return ResourceManager.GetString("WarnTelephone", resourceCulture);
            }
        }
        
        public static string WarnUnableDeleteOrder {
            get {
                return ResourceManager.GetString("WarnUnableDeleteOrder", resourceCulture);
            }
        }
        
        public static string WarnUnableDeleteRegularCloseOrder {
            get {
                return ResourceManager.GetString("WarnUnableDeleteRegularCloseOrder", resourceCulture);
            }
        }
        
        public static string WarnUnableDeliverMaxJob {
            get {
                return ResourceManager.GetString("WarnUnableDeliverMaxJob", resourceCulture);
            }
        }
        
        public static string WarnUnableUpdateRegular {
            get {
                return ResourceManager.GetString("WarnUnableUpdateRegular", resourceCulture);
            }
        }
    }
}
