using PelveNex.Util;
using PelveNex.View;
using PelveNex.ViewModel;
using ShutdownTaskChecker.Model;
using ShutdownTaskChecker.Util;
using ShutdownTaskChecker.View;
using ShutdownTaskChecker.ViewModel;
using System;
using System.IO;
using System.Windows;

namespace ShutdownTaskChecker
{
    /// <summary>
    /// The start: loads the settings, sets the language, and shows the tray window once the check
    /// list is loaded.
    /// </summary>
    public partial class App : Application
    {
        protected override async void OnStartup(StartupEventArgs e)
        {
            base.OnStartup(e);
            ApplicationDatas dat = ApplicationDatas.GetInstance();
            string path = ApplicationDatas.GetSettingDataPath();
            if (File.Exists(path))
            {
                try
                {
                    dat.CommonDatas = await XmlSerializerUtil.Load<CommonDatas>(path);
                }
                catch (Exception)
                {
                    // An unreadable settings file leaves the new settings, as on a first start.
                }
            }
            XmlMessageUtil.SetLanguage(dat.CommonDatas.LanguageFile);

            Window window = WindowBinder.Create(typeof(StartUp), null);
            // The check list that InitializeCommand loads is read by the window's ContentRendered work.
            await ((GenericCommand)((StartUpViewModel)window.DataContext).InitializeCommand).ExecuteAsync(null);
            window.Show();
        }
    }
}
