namespace ShutdownTaskChecker {
    using System;
    
    
    /// <summary>
    ///   ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
    /// </summary>
    // このクラスは StronglyTypedResourceBuilder クラスが ResGen
    // または Visual Studio のようなツールを使用して自動生成されました。
    // メンバーを追加または削除するには、.ResX ファイルを編集して、/str オプションと共に
    // ResGen を実行し直すか、または VS プロジェクトをビルドし直します。
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    public class ApplicationResource {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal ApplicationResource() {
        }
        
        /// <summary>
        ///   このクラスによって使用されているキャッシュされた ResourceManager インスタンスを返します。
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("ShutdownTaskChecker.ApplicationResource", typeof(ApplicationResource).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   厳密に型指定されたこのリソース クラスを使用して、すべての検索リソースの現在のスレッドの CurrentUICulture
        ///   プロパティをオーバーライドします。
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
        
        public static string AboutComponentCopyright {
            get {
                return ResourceManager.GetString("AboutComponentCopyright", resourceCulture);
            }
        }
        
        public static string AboutComponentLicense {
            get {
                return ResourceManager.GetString("AboutComponentLicense", resourceCulture);
            }
        }
        
        public static string AboutComponentName {
            get {
                return ResourceManager.GetString("AboutComponentName", resourceCulture);
            }
        }
        
        public static string AboutComponentsInfo {
            get {
                return ResourceManager.GetString("AboutComponentsInfo", resourceCulture);
            }
        }
        
        public static string AboutComponentsThank {
            get {
                return ResourceManager.GetString("AboutComponentsThank", resourceCulture);
            }
        }
        
        public static string AboutThis {
            get {
                return ResourceManager.GetString("AboutThis", resourceCulture);
            }
        }
        
        public static string AboutThisAppCopyright {
            get {
                return ResourceManager.GetString("AboutThisAppCopyright", resourceCulture);
            }
        }
        
        public static string AboutThisAppInfo {
            get {
                return ResourceManager.GetString("AboutThisAppInfo", resourceCulture);
            }
        }
        
        public static string AboutThisAppName {
            get {
                return ResourceManager.GetString("AboutThisAppName", resourceCulture);
            }
        }
        
        public static string AboutThisAppVersion {
            get {
                return ResourceManager.GetString("AboutThisAppVersion", resourceCulture);
            }
        }
        
        public static string AboutThisLicense {
            get {
                return ResourceManager.GetString("AboutThisLicense", resourceCulture);
            }
        }
        
        public static string AboutThisTitle {
            get {
                return ResourceManager.GetString("AboutThisTitle", resourceCulture);
            }
        }
        
        public static string ApplicationExceptionNotFoundMsg {
            get {
                return ResourceManager.GetString("ApplicationExceptionNotFoundMsg", resourceCulture);
            }
        }
        
        public static string AuditTarget1 {
            get {
                return ResourceManager.GetString("AuditTarget1", resourceCulture);
            }
        }
        
        public static string AuditTarget2 {
            get {
                return ResourceManager.GetString("AuditTarget2", resourceCulture);
            }
        }
        
        public static string CheckResult1 {
            get {
                return ResourceManager.GetString("CheckResult1", resourceCulture);
            }
        }
        
        public static string CheckResult2 {
            get {
                return ResourceManager.GetString("CheckResult2", resourceCulture);
            }
        }
        
        /// <summary>
        ///   System.Byte[] 型のローカライズされたリソースを検索します。
        /// </summary>
        public static byte[] client_secret {
            get {
                object obj = ResourceManager.GetObject("client_secret", resourceCulture);
                return ((byte[])(obj));
            }
        }
        
        public static string CreateItemListCancel {
            get {
                return ResourceManager.GetString("CreateItemListCancel", resourceCulture);
            }
        }
        
        public static string CreateItemListDatagridCheckTitle {
            get {
                return ResourceManager.GetString("CreateItemListDatagridCheckTitle", resourceCulture);
            }
        }
        
        public static string CreateItemListDatagridEnableTimeSpan {
            get {
                return ResourceManager.GetString("CreateItemListDatagridEnableTimeSpan", resourceCulture);
            }
        }
        
        public static string CreateItemListDatagridEndDate {
            get {
                return ResourceManager.GetString("CreateItemListDatagridEndDate", resourceCulture);
            }
        }
        
        public static string CreateItemListDatagridStartDate {
            get {
                return ResourceManager.GetString("CreateItemListDatagridStartDate", resourceCulture);
            }
        }
        
        public static string CreateItemListDelete {
            get {
                return ResourceManager.GetString("CreateItemListDelete", resourceCulture);
            }
        }
        
        public static string CreateItemListDownload {
            get {
                return ResourceManager.GetString("CreateItemListDownload", resourceCulture);
            }
        }
        
        public static string CreateItemListDownloadGoogle {
            get {
                return ResourceManager.GetString("CreateItemListDownloadGoogle", resourceCulture);
            }
        }
        
        public static string CreateItemListEdit {
            get {
                return ResourceManager.GetString("CreateItemListEdit", resourceCulture);
            }
        }
        
        public static string CreateItemListEntry {
            get {
                return ResourceManager.GetString("CreateItemListEntry", resourceCulture);
            }
        }
        
        public static string CreateItemListGroupbox {
            get {
                return ResourceManager.GetString("CreateItemListGroupbox", resourceCulture);
            }
        }
        
        public static string CreateItemListLogicDownloadError {
            get {
                return ResourceManager.GetString("CreateItemListLogicDownloadError", resourceCulture);
            }
        }
        
        public static string CreateItemListLogicGetDataFromNetwork {
            get {
                return ResourceManager.GetString("CreateItemListLogicGetDataFromNetwork", resourceCulture);
            }
        }
        
        public static string CreateItemListLogicNetworkAuth {
            get {
                return ResourceManager.GetString("CreateItemListLogicNetworkAuth", resourceCulture);
            }
        }
        
        public static string CreateItemListLogicNextConfirm {
            get {
                return ResourceManager.GetString("CreateItemListLogicNextConfirm", resourceCulture);
            }
        }
        
        public static string CreateItemListLogicOverwriteNote {
            get {
                return ResourceManager.GetString("CreateItemListLogicOverwriteNote", resourceCulture);
            }
        }
        
        public static string CreateItemListLogicPreUpload {
            get {
                return ResourceManager.GetString("CreateItemListLogicPreUpload", resourceCulture);
            }
        }
        
        public static string CreateItemListLogicSPDeleteConfirm {
            get {
                return ResourceManager.GetString("CreateItemListLogicSPDeleteConfirm", resourceCulture);
            }
        }
        
        public static string CreateItemListLogicSPDeleteSuccess {
            get {
                return ResourceManager.GetString("CreateItemListLogicSPDeleteSuccess", resourceCulture);
            }
        }
        
        public static string CreateItemListLogicUploadConfirm {
            get {
                return ResourceManager.GetString("CreateItemListLogicUploadConfirm", resourceCulture);
            }
        }
        
        public static string CreateItemListLogicUploadError {
            get {
                return ResourceManager.GetString("CreateItemListLogicUploadError", resourceCulture);
            }
        }
        
        public static string CreateItemListLogicUploading {
            get {
                return ResourceManager.GetString("CreateItemListLogicUploading", resourceCulture);
            }
        }
        
        public static string CreateItemListLogicUploadSuccess {
            get {
                return ResourceManager.GetString("CreateItemListLogicUploadSuccess", resourceCulture);
            }
        }
        
        public static string CreateItemListNote {
            get {
                return ResourceManager.GetString("CreateItemListNote", resourceCulture);
            }
        }
        
        public static string CreateItemListOk {
            get {
                return ResourceManager.GetString("CreateItemListOk", resourceCulture);
            }
        }
        
        public static string CreateItemListSpecialDelete {
            get {
                return ResourceManager.GetString("CreateItemListSpecialDelete", resourceCulture);
            }
        }
        
        public static string CreateItemListTitle {
            get {
                return ResourceManager.GetString("CreateItemListTitle", resourceCulture);
            }
        }
        
        public static string CreateItemListUpload {
            get {
                return ResourceManager.GetString("CreateItemListUpload", resourceCulture);
            }
        }
        
        public static string CreateItemListUploadGoogle {
            get {
                return ResourceManager.GetString("CreateItemListUploadGoogle", resourceCulture);
            }
        }
        
        public static string EventLogTitle {
            get {
                return ResourceManager.GetString("EventLogTitle", resourceCulture);
            }
        }
        
        public static string EXIT_ERROR {
            get {
                return ResourceManager.GetString("EXIT_ERROR", resourceCulture);
            }
        }
        
        public static string ExlternalItemsCancel {
            get {
                return ResourceManager.GetString("ExlternalItemsCancel", resourceCulture);
            }
        }
        
        public static string ExlternalItemsDatagridCheckTitle {
            get {
                return ResourceManager.GetString("ExlternalItemsDatagridCheckTitle", resourceCulture);
            }
        }
        
        public static string ExlternalItemsDatagridEnableTimeSpan {
            get {
                return ResourceManager.GetString("ExlternalItemsDatagridEnableTimeSpan", resourceCulture);
            }
        }
        
        public static string ExlternalItemsDatagridEndDate {
            get {
                return ResourceManager.GetString("ExlternalItemsDatagridEndDate", resourceCulture);
            }
        }
        
        public static string ExlternalItemsDatagridNote {
            get {
                return ResourceManager.GetString("ExlternalItemsDatagridNote", resourceCulture);
            }
        }
        
        public static string ExlternalItemsDatagridStartDate {
            get {
                return ResourceManager.GetString("ExlternalItemsDatagridStartDate", resourceCulture);
            }
        }
        
        public static string ExlternalItemsImport {
            get {
                return ResourceManager.GetString("ExlternalItemsImport", resourceCulture);
            }
        }
        
        public static string ExlternalItemsNote {
            get {
                return ResourceManager.GetString("ExlternalItemsNote", resourceCulture);
            }
        }
        
        public static string ExternalItemsGroupboxTitle {
            get {
                return ResourceManager.GetString("ExternalItemsGroupboxTitle", resourceCulture);
            }
        }
        
        public static string ExternalItemsTitle {
            get {
                return ResourceManager.GetString("ExternalItemsTitle", resourceCulture);
            }
        }
        
        public static string GeneralCancel {
            get {
                return ResourceManager.GetString("GeneralCancel", resourceCulture);
            }
        }
        
        public static string GeneralClose {
            get {
                return ResourceManager.GetString("GeneralClose", resourceCulture);
            }
        }
        
        public static string GeneralOk {
            get {
                return ResourceManager.GetString("GeneralOk", resourceCulture);
            }
        }
        
        public static string GeneralOnlineHelp {
            get {
                return ResourceManager.GetString("GeneralOnlineHelp", resourceCulture);
            }
        }
        
        /// <summary>
        ///   System.String 型のローカライズされたリソースを検索します。
        /// </summary>
        public static string Ico_Checklist {
            get {
                return ResourceManager.GetString("Ico_Checklist", resourceCulture);
            }
        }
        
        /// <summary>
        ///   System.String 型のローカライズされたリソースを検索します。
        /// </summary>
        public static string Ico_Exit {
            get {
                return ResourceManager.GetString("Ico_Exit", resourceCulture);
            }
        }
        
        /// <summary>
        ///   System.String 型のローカライズされたリソースを検索します。
        /// </summary>
        public static string Ico_Localize {
            get {
                return ResourceManager.GetString("Ico_Localize", resourceCulture);
            }
        }
        
        /// <summary>
        ///   System.String 型のローカライズされたリソースを検索します。
        /// </summary>
        public static string Ico_Log {
            get {
                return ResourceManager.GetString("Ico_Log", resourceCulture);
            }
        }
        
        /// <summary>
        ///   System.String 型のローカライズされたリソースを検索します。
        /// </summary>
        public static string Ico_Settings {
            get {
                return ResourceManager.GetString("Ico_Settings", resourceCulture);
            }
        }
        
        /// <summary>
        ///   System.String 型のローカライズされたリソースを検索します。
        /// </summary>
        public static string Ico_StatusHelp {
            get {
                return ResourceManager.GetString("Ico_StatusHelp", resourceCulture);
            }
        }
        
        /// <summary>
        ///   System.String 型のローカライズされたリソースを検索します。
        /// </summary>
        public static string Ico_StatusInformation {
            get {
                return ResourceManager.GetString("Ico_StatusInformation", resourceCulture);
            }
        }
        
        public static string ItemEditorCancel {
            get {
                return ResourceManager.GetString("ItemEditorCancel", resourceCulture);
            }
        }
        
        public static string ItemEditorCheckTitle {
            get {
                return ResourceManager.GetString("ItemEditorCheckTitle", resourceCulture);
            }
        }
        
        public static string ItemEditorCheckTitleWaterMark {
            get {
                return ResourceManager.GetString("ItemEditorCheckTitleWaterMark", resourceCulture);
            }
        }
        
        public static string ItemEditorEndDate {
            get {
                return ResourceManager.GetString("ItemEditorEndDate", resourceCulture);
            }
        }
        
        public static string ItemEditorEndTime {
            get {
                return ResourceManager.GetString("ItemEditorEndTime", resourceCulture);
            }
        }
        
        public static string ItemEditorGroupboxTitle {
            get {
                return ResourceManager.GetString("ItemEditorGroupboxTitle", resourceCulture);
            }
        }
        
        public static string ItemEditorOk {
            get {
                return ResourceManager.GetString("ItemEditorOk", resourceCulture);
            }
        }
        
        public static string ItemEditorStartDate {
            get {
                return ResourceManager.GetString("ItemEditorStartDate", resourceCulture);
            }
        }
        
        public static string ItemEditorStartTime {
            get {
                return ResourceManager.GetString("ItemEditorStartTime", resourceCulture);
            }
        }
        
        public static string ItemEditorStartUpDisplay {
            get {
                return ResourceManager.GetString("ItemEditorStartUpDisplay", resourceCulture);
            }
        }
        
        public static string ItemEditorTitle {
            get {
                return ResourceManager.GetString("ItemEditorTitle", resourceCulture);
            }
        }
        
        public static string ItemEditorWeekday0 {
            get {
                return ResourceManager.GetString("ItemEditorWeekday0", resourceCulture);
            }
        }
        
        public static string ItemEditorWeekday1 {
            get {
                return ResourceManager.GetString("ItemEditorWeekday1", resourceCulture);
            }
        }
        
        public static string ItemEditorWeekday2 {
            get {
                return ResourceManager.GetString("ItemEditorWeekday2", resourceCulture);
            }
        }
        
        public static string ItemEditorWeekday3 {
            get {
                return ResourceManager.GetString("ItemEditorWeekday3", resourceCulture);
            }
        }
        
        public static string ItemEditorWeekday4 {
            get {
                return ResourceManager.GetString("ItemEditorWeekday4", resourceCulture);
            }
        }
        
        public static string ItemEditorWeekday5 {
            get {
                return ResourceManager.GetString("ItemEditorWeekday5", resourceCulture);
            }
        }
        
        public static string ItemEditorWeekday6 {
            get {
                return ResourceManager.GetString("ItemEditorWeekday6", resourceCulture);
            }
        }
        
        public static string ItemEditorWeekdayNote {
            get {
                return ResourceManager.GetString("ItemEditorWeekdayNote", resourceCulture);
            }
        }
        
        public static string ItemEditorWeekdayTitle {
            get {
                return ResourceManager.GetString("ItemEditorWeekdayTitle", resourceCulture);
            }
        }
        
        public static string LanguageSelectLangage {
            get {
                return ResourceManager.GetString("LanguageSelectLangage", resourceCulture);
            }
        }
        
        public static string LanguageSelectLogicNeedSelect {
            get {
                return ResourceManager.GetString("LanguageSelectLogicNeedSelect", resourceCulture);
            }
        }
        
        public static string LanguageSelectMessage {
            get {
                return ResourceManager.GetString("LanguageSelectMessage", resourceCulture);
            }
        }
        
        public static string LanguageSelectTitle {
            get {
                return ResourceManager.GetString("LanguageSelectTitle", resourceCulture);
            }
        }
        
        public static string LogFormat {
            get {
                return ResourceManager.GetString("LogFormat", resourceCulture);
            }
        }
        
        public static string LogViewerDatagridCheckDetail {
            get {
                return ResourceManager.GetString("LogViewerDatagridCheckDetail", resourceCulture);
            }
        }
        
        public static string LogViewerDatagridCheckResult {
            get {
                return ResourceManager.GetString("LogViewerDatagridCheckResult", resourceCulture);
            }
        }
        
        public static string LogViewerDatagridEntryDate {
            get {
                return ResourceManager.GetString("LogViewerDatagridEntryDate", resourceCulture);
            }
        }
        
        public static string LogViewerDatagridIsTarget {
            get {
                return ResourceManager.GetString("LogViewerDatagridIsTarget", resourceCulture);
            }
        }
        
        public static string LogViewerInfo {
            get {
                return ResourceManager.GetString("LogViewerInfo", resourceCulture);
            }
        }
        
        public static string LogViewerTitle {
            get {
                return ResourceManager.GetString("LogViewerTitle", resourceCulture);
            }
        }
        
        public static string OneCheckResult1 {
            get {
                return ResourceManager.GetString("OneCheckResult1", resourceCulture);
            }
        }
        
        public static string OneCheckResult2 {
            get {
                return ResourceManager.GetString("OneCheckResult2", resourceCulture);
            }
        }
        
        public static string ProgressBarWindowTitle {
            get {
                return ResourceManager.GetString("ProgressBarWindowTitle", resourceCulture);
            }
        }
        
        public static string SoftwareTitle {
            get {
                return ResourceManager.GetString("SoftwareTitle", resourceCulture);
            }
        }
        
        public static string SoftwareTypeText {
            get {
                return ResourceManager.GetString("SoftwareTypeText", resourceCulture);
            }
        }
        
        public static string StartUpLogicLocalizeRestart {
            get {
                return ResourceManager.GetString("StartUpLogicLocalizeRestart", resourceCulture);
            }
        }
        
        public static string StartUpLogicNoCheck {
            get {
                return ResourceManager.GetString("StartUpLogicNoCheck", resourceCulture);
            }
        }
        
        public static string StartUpLogicRegistryCheckNg {
            get {
                return ResourceManager.GetString("StartUpLogicRegistryCheckNg", resourceCulture);
            }
        }
        
        public static string StartUpTaskTrayAbout {
            get {
                return ResourceManager.GetString("StartUpTaskTrayAbout", resourceCulture);
            }
        }
        
        public static string StartUpTaskTrayCheckListSetting {
            get {
                return ResourceManager.GetString("StartUpTaskTrayCheckListSetting", resourceCulture);
            }
        }
        
        public static string StartUpTaskTrayCheckListView {
            get {
                return ResourceManager.GetString("StartUpTaskTrayCheckListView", resourceCulture);
            }
        }
        
        public static string StartUpTaskTrayCheckLogView {
            get {
                return ResourceManager.GetString("StartUpTaskTrayCheckLogView", resourceCulture);
            }
        }
        
        public static string StartUpTaskTrayExit {
            get {
                return ResourceManager.GetString("StartUpTaskTrayExit", resourceCulture);
            }
        }
        
        public static string StartUpTaskTrayHelp {
            get {
                return ResourceManager.GetString("StartUpTaskTrayHelp", resourceCulture);
            }
        }
        
        public static string StartUpTaskTrayLanguageSetting {
            get {
                return ResourceManager.GetString("StartUpTaskTrayLanguageSetting", resourceCulture);
            }
        }
        
        public static string StartUpTitle {
            get {
                return ResourceManager.GetString("StartUpTitle", resourceCulture);
            }
        }
        
        public static string TodoCheckChecked {
            get {
                return ResourceManager.GetString("TodoCheckChecked", resourceCulture);
            }
        }
        
        public static string TodoCheckDatagridCheckName {
            get {
                return ResourceManager.GetString("TodoCheckDatagridCheckName", resourceCulture);
            }
        }
        
        public static string TodoCheckDatagridStatus {
            get {
                return ResourceManager.GetString("TodoCheckDatagridStatus", resourceCulture);
            }
        }
        
        public static string TodoCheckDatagridStatusLastupdate {
            get {
                return ResourceManager.GetString("TodoCheckDatagridStatusLastupdate", resourceCulture);
            }
        }
        
        public static string TodoCheckLogicAllChecked {
            get {
                return ResourceManager.GetString("TodoCheckLogicAllChecked", resourceCulture);
            }
        }
        
        public static string TodoCheckLogicNoCheck {
            get {
                return ResourceManager.GetString("TodoCheckLogicNoCheck", resourceCulture);
            }
        }
        
        public static string TodoCheckNoAudit {
            get {
                return ResourceManager.GetString("TodoCheckNoAudit", resourceCulture);
            }
        }
        
        public static string TodoCheckTitle {
            get {
                return ResourceManager.GetString("TodoCheckTitle", resourceCulture);
            }
        }
        
        public static string TodoListDatagridTimeSpan {
            get {
                return ResourceManager.GetString("TodoListDatagridTimeSpan", resourceCulture);
            }
        }
        
        public static string TodoListDatagridTodo {
            get {
                return ResourceManager.GetString("TodoListDatagridTodo", resourceCulture);
            }
        }
        
        public static string TodoListInfo {
            get {
                return ResourceManager.GetString("TodoListInfo", resourceCulture);
            }
        }
        
        public static string TodoListTitle {
            get {
                return ResourceManager.GetString("TodoListTitle", resourceCulture);
            }
        }
    }
}
