using System;

using ShutdownTaskChecker.Model.License;
using System.Windows;
using PelveNex.BusinessLogic;
using PelveNex.ViewModel;
using PelveNex.Util;
using System.Diagnostics;
using System.Windows.Threading;
using PelveNex.Model;
using System.Windows.Documents;
using System.Reflection;

namespace ShutdownTaskChecker.BusinessLogic
{
    /// <summary>
    /// バージョン情報画面のビジネスロジック
    /// </summary>
    public class AboutLogic : AbstractBusinessLogic
    {

        #region フィールド

        /// <summary>
        /// The view model passed to the constructor; every method reads or writes it, and the
        /// ViewModel property exposes it to the framework.
        /// </summary>
        private ViewModel.AboutViewModel _vm;

        #endregion


        #region プロパティ

        /// <summary>
        /// ViewModelインスタンスを取得します
        /// </summary>
        public override AbstractViewModel ViewModel
        {
            get
            {
                return this._vm;
            }
        }

        #endregion PROPERTY



        #region メソッド

        /// <summary>
        /// .ctor
        /// </summary>
        /// <param name="vm"></param>
        public AboutLogic(ViewModel.AboutViewModel vm)
        {

            // Not checked for null; a null view model only fails later, when a method first uses
            // it.
            this._vm = vm;

        }

        /// <summary>
        /// 使用しているコンポーネントのライセンス情報を読み込みます
        /// </summary>
        public void GetComponentsLicenses()
        {

            // The list is taken from the view model and filled in place, so the UI bound to it
            // sees every change.
            SoftwareLicenseCollection tmpCollection = this._vm.Components;
            // Clearing first stops duplicate rows when Loaded runs again on the same view model.
            tmpCollection.Clear();

            // Rows appear in the order they are added, nine in all, and are not sorted.
            tmpCollection.Add(new SoftwareLicenseModel("FluentWPF", "MIT License", "Copyright (c) 2016 minami_SC", "https://github.com/minami-SC/FluentWPF/blob/master/LICENSE"));
            tmpCollection.Add(new SoftwareLicenseModel("MarkupExtensionsForEvents", "The MIT License (MIT)", "Copyright (c) 2016 minami_SC.", "https://github.com/minami-SC/MarkupExtensionsForEvents/blob/master/LICENSE"));
            tmpCollection.Add(new SoftwareLicenseModel("Entity Framework", "Apache License 2.0", "Copyright (C) Microsoft Open Technologies, Inc.  All rights reserved.", "http://www.apache.org/licenses/"));
            tmpCollection.Add(new SoftwareLicenseModel("Hardcodet.NotifyIcon.Wpf", "The Code Project Open License (CPOL) 1.02", "Copyright (C) Philipp Sumi 2013", "http://hardcodet.wordpress.com/2012/04/20/wpf-notifyicon-1-0-final-open-source-application/"));
            tmpCollection.Add(new SoftwareLicenseModel("System.Data.SQLite", "PUBLIC DOMAIN", "-", "https://system.data.sqlite.org/index.html/doc/trunk/www/news.wiki"));
            tmpCollection.Add(new SoftwareLicenseModel("Extended.Wpf.Toolkit", "MS-PL", "Copyright (C) 2007-2013 Xceed Software Inc.", "https://github.com/xceedsoftware/wpftoolkit/wiki/License-Agreement:-Dual-License-for-the-WPF-Toolkit"));
            tmpCollection.Add(new SoftwareLicenseModel("Microsoft.OneDriveSDK", "The MIT License (MIT)", "Copyright 2015 Microsoft Corporation", "https://github.com/OneDrive/onedrive-sdk-csharp/blob/dev/LICENCE.txt"));
            tmpCollection.Add(new SoftwareLicenseModel("Newtonsoft.Json", "The MIT License (MIT)", "Copyright (c) 2007 James Newton-King", "https://github.com/JamesNK/Newtonsoft.Json/blob/master/LICENSE.md"));
            tmpCollection.Add(new SoftwareLicenseModel("Google.Apis", "Apache License 2.0", "Copyright 2017 Google Inc.", "https://github.com/google/google-api-dotnet-client/blob/master/LICENSE"));

        }
        /// <summary>
        /// ライセンス閲覧ボタンクリック時の処理です
        /// </summary>
        /// <param name="param"></param>
        public void VersionViewLicense(object param)
        {

            // The cast throws InvalidCastException unless the command passes the routed event args
            // of the click.
            RoutedEventArgs e = (RoutedEventArgs)param;
            // Clicks whose original source is not a Hyperlink, such as clicks on the surrounding
            // text, are ignored.
            if (e.OriginalSource is Hyperlink)
            {
                // The clicked hyperlink's DataContext is expected to be a SoftwareLicenseModel
                // from the Components list; its licence opens in the default browser.
                SoftwareLicenseModel model = (SoftwareLicenseModel)((Hyperlink)e.OriginalSource).DataContext;
                System.Diagnostics.Process.Start(model.Url);
            }

        }

        /// <summary>
        /// 画面表示時の処理です
        /// </summary>
        /// <param name="param"></param>
        public void Loaded(object param)
        {

            // Attribute.GetCustomAttribute returns null if the assembly has no AssemblyProduct
            // attribute, and reading Product then throws, so the assembly must carry it; the same
            // holds for AssemblyCopyright below.
            AssemblyProductAttribute productInfo = (AssemblyProductAttribute)Attribute.GetCustomAttribute(
                                                                                Assembly.GetExecutingAssembly(),
                                                                                typeof(AssemblyProductAttribute)
                                                                                );

            AssemblyCopyrightAttribute copyrightInfo = (AssemblyCopyrightAttribute)Attribute.GetCustomAttribute(
                Assembly.GetExecutingAssembly(),
                typeof(AssemblyCopyrightAttribute)
                );

            // FileVersion comes from the Win32 file version resource of the assembly file, so it
            // follows AssemblyFileVersion, not the assembly version.
            System.Diagnostics.FileVersionInfo fileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(
                Assembly.GetExecutingAssembly().Location
                );

            this._vm.ProductName = productInfo.Product;
            this._vm.ProductVersion = fileVersionInfo.FileVersion;
            this._vm.ProductCopyRight = copyrightInfo.Copyright;
            // The licence line is a resource string, not read from the assembly.
            this._vm.ProductLicense = ApplicationResource.SoftwareTypeText;

            // Refilled each time the screen loads, after the product fields are set.
            this.GetComponentsLicenses();
        }

        /// <summary>
        /// Webサイトリンククリック時の処理です
        /// </summary>
        /// <param name="param"></param>
        public void GoJalvazaWeb(object param)
        {
            // Process.Start with a URL hands it to the shell, which opens the default handler for
            // that scheme.
            System.Diagnostics.Process.Start("http://www.vendor.example");
            return;
        }

        /// <summary>
        /// 画面閉じるボタンクリック時の処理です
        /// </summary>
        /// <param name="param"></param>
        public void Close(object param)
        {
            // 自分自身を操作する場合，直接コントロール触らず，Viewに通知して
            // コントロールを触ってもらいます．
            this.RaiseCloseWindowEvent();

            return;
        }
        #endregion

    }


}
