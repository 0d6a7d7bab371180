/*
 * Round-trips a CheckItemListModel and a CommonDatas through the file form of XmlSerializerUtil,
 * and a list through its stream form, and checks that RegistryCheck reports NG from the
 * AutoEndTasks value under the current user's Desktop key. The registry test saves the current
 * value and puts it back when it is done.
 */
using Microsoft.Win32;
using ShutdownTaskChecker.Model;
using ShutdownTaskChecker.Model.CheckList;
using ShutdownTaskChecker.Util;
using System;
using System.Collections.ObjectModel;
using System.IO;
using System.Threading.Tasks;
using Xunit;

namespace ShutdownTaskChecker.Tests
{
    public class StorageTests
    {
        [Fact]
        public async Task CheckListAndSettingsAreSavedAndLoadedBack()
        {
            // A new Guid folder keeps this run's files apart from those of any other run.
            string folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
            var list = new CheckItemListModel { IsNeedAudit = true, ApprovalTodoListDate = new DateTime(2026, 5, 4, 9, 15, 0) };
            // StartTime is set on 1 January of year 1, so only its time of day, 17:30, matters,
            // and it must come back exactly.
            list.CheckItemList.Add(CheckItemListModelTests.Item("backup", i => { i.StartTime = new DateTime(1, 1, 1, 17, 30, 0); i.DisplayStartUp = true; i.Priolity = 2; }));
            var settings = new CommonDatas { LanguageFile = "English", IsNotExecuteRegistryCheck = true, OneDriveToken = new byte[] { 1, 2, 3 } };

            await XmlSerializerUtil.Save(list, Path.Combine(folder, "list.xml"));
            await XmlSerializerUtil.Save(settings, Path.Combine(folder, "setting.xml"));
            var listBack = await XmlSerializerUtil.Load<CheckItemListModel>(Path.Combine(folder, "list.xml"));
            var settingsBack = await XmlSerializerUtil.Load<CommonDatas>(Path.Combine(folder, "setting.xml"));

            UserCheckItemV2 item = listBack.CheckItemList[0];
            Assert.Equal(list.CheckItemList[0].Guid, item.Guid);
            Assert.Equal(new DateTime(1, 1, 1, 17, 30, 0), item.StartTime);
            // WeekDay3 was set by Item, so this checks that the weekday flags are serialized.
            Assert.True(item.WeekDay3);
            Assert.True(item.DisplayStartUp);
            Assert.Equal(2, item.Priolity);
            Assert.True(listBack.IsNeedAudit);
            Assert.Equal(list.ApprovalTodoListDate, listBack.ApprovalTodoListDate);
            Assert.Equal("English", settingsBack.LanguageFile);
            Assert.True(settingsBack.IsNotExecuteRegistryCheck);
            // The byte array must come back element by element, not just as a non-null value.
            Assert.Equal(new byte[] { 1, 2, 3 }, settingsBack.OneDriveToken);
        }

        [Fact]
        public async Task StreamFormReadsBackFromPositionZero()
        {
            var items = new ObservableCollection<UserCheckItemV2> { CheckItemListModelTests.Item("shared") };

            // Load reads the returned stream with no rewind here, which shows that Save hands it
            // back at position zero.
            using (Stream stream = await XmlSerializerUtil.Save(items))
            {
                var back = await XmlSerializerUtil.Load<ObservableCollection<UserCheckItemV2>>(stream);
                Assert.Equal(items[0].Guid, Assert.Single(back).Guid);
            }
        }

        [Fact]
        public void RegistryCheckIsNgOnlyWhenAutoEndTasksIsOne()
        {
            // CreateSubKey opens the key for writing, or creates it if it is missing.
            using (RegistryKey desktop = Registry.CurrentUser.CreateSubKey(@"Control Panel\Desktop"))
            {
                // GetValue gives null when AutoEndTasks is absent, and the finally block uses that
                // null to decide whether to restore anything.
                object saved = desktop.GetValue("AutoEndTasks");
                try
                {
                    // The string "1" is the value that must count as NG.
                    desktop.SetValue("AutoEndTasks", "1");
                    Assert.True(RegistryCheck.CheckNgRegistry());
                    desktop.DeleteValue("AutoEndTasks");
                    // With the value deleted, the check reports no NG.
                    Assert.False(RegistryCheck.CheckNgRegistry());
                }
                finally
                {
                    // When the key had no AutoEndTasks before the test, nothing is written back,
                    // so it stays absent, as DeleteValue left it.
                    if (saved != null)
                    {
                        desktop.SetValue("AutoEndTasks", saved);
                    }
                }
            }
        }
    }
}
