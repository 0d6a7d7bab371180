/*
 * Backs a window that edits a working copy of the user check items. On load, TempItems in the view
 * model is filled from a clone of the application's stored items, and the edit, delete and prune
 * commands change only that working list. Only OkCommand writes TempItems back to the application
 * data and saves it to the check-data file. Download and upload each run inside a progress-bar
 * window: they connect to OneDrive or Google Drive, read the item files in a shared folder, and
 * merge items by Guid. OverWriteUserCheckItem is the field copy that both merges use.
 */
using System.Collections.ObjectModel;
using System.Windows.Controls;
using PelveNex.BusinessLogic;
using PelveNex.Util;
using PelveNex.View.Trigger.Dialog;
using PelveNex.ViewModel;
using ShutdownTaskChecker.Model;
using ShutdownTaskChecker.Model.CheckList;
using ShutdownTaskChecker.Model.Network;
using ShutdownTaskChecker.Util;
using ShutdownTaskChecker.View;
using ShutdownTaskChecker.ViewModel;
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading.Tasks;
using System.Windows;
using static PelveNex.Util.DialogUtil;

namespace ShutdownTaskChecker.BusinessLogic
{
    /// <summary>
    /// Command handler class; the view model given to the constructor is the shared state that
    /// every command reads and changes.
    /// </summary>
    internal class CreateItemListLogic : AbstractBusinessLogicW8
    {
        /// <summary>
        /// Hands the base class the same view model instance that the commands work on.
        /// </summary>
        public override AbstractViewModel ViewModel
        {
            get
            {
                return _vm;
            }
        }

        public CreateItemListLogic(CreateItemListViewModel vm)
        {
            _vm = vm;
        }

        public void DummyCommand(Object o)
        {
        }

        /// <summary>
        /// Takes TempItems from a clone of app.CheckItems rather than from app.CheckItems itself,
        /// so the stored data is replaced only when OkCommand assigns TempItems back.
        /// </summary>
        public void LoadedCommand(Object o)
        {
            ApplicationDatas app = ApplicationDatas.GetInstance();
            _vm.TempItems = ((CheckItemListModel)app.CheckItems.Clone()).CheckItemList;
        }


        /// <summary>
        /// Folder and file names on the cloud drive. The sd1 file is read as a list of
        /// UserCheckItem and the sd2 file as a list of UserCheckItemV2; uploads write sd2 only.
        /// </summary>
        private const string SHUTDOWN_FOLDER = "JalvaZaDatas";
        private const string SHUTDOWN_CHECKER_V1 = "shutcheck.sd1";
        private const string SHUTDOWN_CHECKER_V2 = "shutcheck.sd2";
        /// <summary>
        /// Compared with the command parameter o. Any other value, including null, selects Google
        /// Drive.
        /// </summary>
        private const string ONEDRIVE = "OneDrive";
        private const string GOOGLEDRIVE = "GoogleDrive";

        /// <summary>
        /// Downloads items from the cloud drive, lets the user pick some of them, and merges the
        /// picks into TempItems by Guid. A false result from the work lambda leads to the download
        /// error dialog.
        /// </summary>
        public async Task DownloadCommand(Object o)
        {
            AbstractConnectionDrive con = null;
            ApplicationDatas app = ApplicationDatas.GetInstance();
            // The streams are created outside the lambda so the downloaded bytes are still there
            // after the progress window closes and parsing starts.
            using (MemoryStream v1mem = new MemoryStream())
            using (MemoryStream v2mem = new MemoryStream())
            {
                //進捗バー表示
                var work = new ProgressBarWindowViewModel.Work(async (ct, ctrl) =>
                {
                    ctrl.Comment = ApplicationResource.CreateItemListLogicNetworkAuth.GetMessageAsAid();
                    //---distinction network
                    if (ONEDRIVE.Equals(o))
                    {
                        // A saved OneDrive token is reused when there is one. If building the
                        // connection from it throws, a connection without a token is made instead.
                        if (app.CommonDatas.OneDriveToken != null)
                        {
                            try
                            {
                                con = new OneDrive(app.CommonDatas.OneDriveToken);
                            }
                            catch (Exception)
                            {
                                con = new OneDrive();
                            }
                        }
                        else
                        {
                            con = new OneDrive();
                        }
                        try
                        {
                            // The cancel button stays disabled while Connect runs and is enabled
                            // again whatever the outcome.
                            ctrl.EnabledCancelButton = false;
                            if (await con.Connect())
                            {
                                ctrl.EnabledCancelButton = true;
                                // The new token is written to the settings file so the next
                                // connection can reuse it.
                                app.CommonDatas.OneDriveToken = (byte[])con.GetToken();
                                var xmlpath = ApplicationDatas.GetSettingDataPath();
                                await XmlSerializerUtil.Save(app.CommonDatas, xmlpath);
                            }
                            else
                            {
                                ctrl.EnabledCancelButton = true;
                                await con.Disconnect();
                                return false;
                            }
                        }
                        catch (Exception)
                        {
                            // Any exception from connecting or saving the settings ends in a
                            // disconnect and a failed result.
                            await con.Disconnect();
                            return false;
                        }
                    }
                    else
                    {
                        // The Google Drive path keeps no token and shows no cancel-button
                        // handling.
                        con = new GoogleDrive();
                        if (!await con.Connect())
                        {
                            return false;
                        }
                    }
                    //---get file
                    ctrl.Comment = ApplicationResource.CreateItemListLogicGetDataFromNetwork.GetMessageAsAid();
                    // A missing folder counts as a failure, so the user sees the download error
                    // dialog rather than an empty list.
                    if (!await con.ExistFolder(SHUTDOWN_FOLDER))
                    {
                        return false;
                    }
                    var res = await con.GetFolder(SHUTDOWN_FOLDER);
                    // Each file is optional. If a file is absent, its stream stays empty with
                    // Position 0.
                    if (await res.ExistFile(SHUTDOWN_CHECKER_V1))
                    {
                        using (var content = await (await res.GetFile(SHUTDOWN_CHECKER_V1)).GetContent())
                        {
                            // The content is rewound before copying so the whole stream is read.
                            content.Position = 0;
                            await content.CopyToAsync(v1mem);
                        }
                    }
                    if (await res.ExistFile(SHUTDOWN_CHECKER_V2))
                    {
                        using (var content = await (await res.GetFile(SHUTDOWN_CHECKER_V2)).GetContent())
                        {
                            content.Position = 0;
                            await content.CopyToAsync(v2mem);
                        }
                    }

                    return true;
                });
                // The merge runs only when the progress window reports success.
                if (((ProgressBarWindowViewModel)RaiseShowWindowEvent(typeof(ProgressBarWindow), work, true)).Result)
                {
                    //---get all user check item
                    //local
                    var tmps = _vm.TempItems;
                    ObservableCollection<UserCheckItem> v1dats = new ObservableCollection<UserCheckItem>();
                    ObservableCollection<UserCheckItemV2> v2dats = new ObservableCollection<UserCheckItemV2>();
                    // CopyToAsync leaves Position at the end of what was written, so Position > 0
                    // means data arrived. The stream is rewound before it is parsed.
                    if (v1mem.Position > 0)
                    {
                        v1mem.Position = 0;
                        v1dats = await XmlSerializerUtil.Load<ObservableCollection<UserCheckItem>>(v1mem);
                    }
                    if (v2mem.Position > 0)
                    {
                        v2mem.Position = 0;
                        v2dats = await XmlSerializerUtil.Load<ObservableCollection<UserCheckItemV2>>(v2mem);
                    }


                    //local and network data check
                    if (v1dats != null)
                    {
                        // Marks each remote item whose Guid matches a local item with the
                        // overwrite note, so the selection window shows which picks will replace
                        // local entries. Every remote item is compared with every local one.
                        foreach (var remote in v1dats)
                        {
                            foreach (var local in tmps)
                            {
                                if (remote.Guid.Equals(local.Guid))
                                {//duplication
                                    remote.Note = ApplicationResource.CreateItemListLogicOverwriteNote.GetMessageAsAid();
                                }
                            }
                        }
                    }
                    if (v2dats != null)
                    {
                        foreach (var remote in v2dats)
                        {
                            foreach (var local in tmps)
                            {
                                if (remote.Guid.Equals(local.Guid))
                                {//duplication
                                    remote.Note = ApplicationResource.CreateItemListLogicOverwriteNote.GetMessageAsAid();
                                }
                            }
                        }
                    }

                    // Items from both files go into one UserCheckItem collection. V2 items can be
                    // added to it because UserCheckItemV2 is assignable to UserCheckItem.
                    var remoteItems = new ObservableCollection<UserCheckItem>();
                    if (v1dats != null)
                    {
                        foreach (var remote in v1dats)
                        {
                            remoteItems.Add(remote);
                        }
                    }
                    if (v2dats != null)
                    {
                        foreach (var remote in v2dats)
                        {
                            remoteItems.Add(remote);
                        }
                    }
                   
                    // Shows the combined remote list in the ExternalItems window, and merges the
                    // selected items only if the user confirms.
                    var vm = (ExternalItemsViewModel)RaiseShowWindowEvent(typeof(ExternalItems), typeof(ExternalItemsW8), remoteItems, true);
                    if (vm.Result)
                    {
                        // For each pick, the first local item with the same Guid is overwritten,
                        // including the note. Example: picks A and B, with only A present locally:
                        // local A takes A's fields, and a new V2 item with Guid B is appended at
                        // the end.
                        foreach (var dat in vm.SelectedItems)
                        {
                            bool flg = false;
                            foreach (var org in tmps)
                            {
                                if (org.Guid.Equals(dat.Guid))
                                {
                                    OverWriteUserCheckItem(org, dat);
                                    flg = true;
                                    break;
                                }

                            }
                            if (!flg)
                            {
                                var tmpUci = new UserCheckItemV2();
                                tmpUci.Guid = dat.Guid;
                                OverWriteUserCheckItem(tmpUci, dat);
                                tmps.Add(tmpUci);
                            }

                        }
                    }

                }
                else
                {
                    // Shown both for connection failures and for a missing folder.
                    var msg = ApplicationResource.CreateItemListLogicDownloadError.GetMessageAsAid();
                    RaiseShowDialogEvent(new MessageOkDialog(MessageKind.Error, msg));
                }
            }
        }

        /// <summary>期限切れ項目削除</summary>
        public void OldItemRemoveCommand(Object o)
        {
            // After the user confirms, removes every item whose EndDate is before today. An item
            // ending today stays; one that ended yesterday is removed.
            var today = DateTime.Today;//current date
            var idat = _vm.TempItems;
            string msgsp = ApplicationResource.CreateItemListLogicSPDeleteConfirm.GetMessageAsAid();
            bool resultOK = RaiseShowDialogEvent(new MessageYesNoDialog(
                MessageKind.Question, msgsp));
            if (resultOK)
            {
                // The loop runs backward so that removing an item does not shift the indices that
                // are still to be visited.
                for (int cnt = idat.Count - 1; cnt >= 0; cnt--)
                {//backward
                    var dat = idat[cnt];
                    if (dat.EndDate < today)
                    {
                        idat.Remove(dat);
                    }
                }

                // The success message is shown even when no item was old enough to remove.
                string msgsps = ApplicationResource.CreateItemListLogicSPDeleteSuccess.GetMessageAsAid();
                RaiseShowDialogEvent(new MessageOkDialog(
                    MessageKind.Information, msgsps));
            }

        }

        /// <summary>指定して項目を削除する</summary>
        public void RemoveCommand(Object o)
        {
            // Deletes the rows selected in the grid from TempItems. The cast means the grid rows
            // are UserCheckItemV2 items.
            var dg = _vm.RaiseObtainingGridEvent();
            // Goes backward because removing an item from the bound collection can shrink
            // SelectedItems while the loop runs.
            for (int i = dg.SelectedItems.Count - 1; i >= 0; i--)
            {
                _vm.TempItems.Remove((UserCheckItemV2)dg.SelectedItems[i]);
            }
        }

        /// <summary>OK処理</summary>
        public async Task OkCommand(Object o)
        {
            // After the user confirms, clears the stored items, puts TempItems in their place,
            // saves them to the check-data file and closes the window. Declining leaves the window
            // open and saves nothing.
            string msg = ApplicationResource.CreateItemListLogicNextConfirm.GetMessageAsAid();
            var dlgresult = RaiseShowDialogEvent(new MessageYesNoDialog(MessageKind.Question, msg));
            if (dlgresult)
            {
                var app = ApplicationDatas.GetInstance();
                app.CheckItems.Clear();//clear
                app.CheckItems.CheckItemList = _vm.TempItems;
                string checkDataPath = ApplicationDatas.GetCheckDataPath();
                await XmlSerializerUtil.Save(app.CheckItems, checkDataPath);
                RaiseCloseWindowEvent();
            }
        }

        /// <summary>Cancel処理</summary>
        public void CancelCommand(Object o)
        {
            // Closes the window without writing TempItems back, so all edits made in this window
            // are dropped.
            RaiseCloseWindowEvent();
        }

        public void NewEntryCommand(Object o)
        {
            // Opens the editor on a new empty V2 item and adds it to TempItems only if the editor
            // reports IsOk.
            var vm = (ItemEditorViewModel)RaiseShowWindowEvent(typeof(ItemEditor),
                typeof(ItemEditorW8), new UserCheckItemV2(), true);
            if (vm.IsOk)
            {
                _vm.TempItems.Add(vm.Source);
            }
        }

        public void EditCommand(Object o)
        {
            // Passes the selected item itself to the editor, and the editor's result is not
            // checked here.
            RaiseShowWindowEvent(typeof(ItemEditor), typeof(ItemEditorW8), _vm.SelectedItem, true);
        }

        /// <summary>
        /// Uploads the rows selected in the grid. The existing sd2 file is read, the selections are
        /// merged into it by Guid, and the whole list is written back, so remote entries that were
        /// not selected are kept.
        /// </summary>
        public void UploadCommand(Object o)
        {
            string msg = ApplicationResource.CreateItemListLogicUploadConfirm.GetMessageAsAid();
            bool resultOK = RaiseShowDialogEvent(new MessageYesNoDialog(
                 MessageKind.Question, msg));
            if (!resultOK)
            {
                return;
            }
            AbstractConnectionDrive con = null;
            ApplicationDatas app = ApplicationDatas.GetInstance();
            using (MemoryStream mem = new MemoryStream())
            {
                //進捗バー表示
                var work = new ProgressBarWindowViewModel.Work(async (ct, ctrl) =>
                {
                    //---distinction network
                    ObservableCollection<UserCheckItemV2> items = null;
                    ctrl.Comment = ApplicationResource.CreateItemListLogicNetworkAuth.GetMessageAsAid();
                    if (ONEDRIVE.Equals(o))
                    {
                        if (app.CommonDatas.OneDriveToken != null)
                        {
                            try
                            {
                                con = new OneDrive(app.CommonDatas.OneDriveToken);
                            }
                            catch (Exception)
                            {
                                con = new OneDrive();
                            }
                        }
                        else
                        {
                            con = new OneDrive();
                        }
                        try
                        {
                            ctrl.EnabledCancelButton = false;
                            if (await con.Connect())
                            {
                                ctrl.EnabledCancelButton = true;
                                app.CommonDatas.OneDriveToken = (byte[])con.GetToken();
                                var xmlpath = ApplicationDatas.GetSettingDataPath();
                                await XmlSerializerUtil.Save(app.CommonDatas, xmlpath);
                            }
                            else
                            {
                                ctrl.EnabledCancelButton = true;
                                await con.Disconnect();
                                return false;
                            }
                        }
                        catch (Exception)
                        {
                            await con.Disconnect();
                            return false;
                        }
                    }
                    else
                    {
                        con = new GoogleDrive();
                        if (!await con.Connect())
                        {
                            return false;
                        }
                    }
                    //---get file
                    ctrl.Comment = ApplicationResource.CreateItemListLogicGetDataFromNetwork.GetMessageAsAid();
                    // Unlike download, a missing folder is created rather than treated as a
                    // failure.
                    if (!await con.ExistFolder(SHUTDOWN_FOLDER))
                    {
                        await con.CreateFolder(SHUTDOWN_FOLDER);
                    }
                    var res = await con.GetFolder(SHUTDOWN_FOLDER);
                    // Only the sd2 file is read and merged; the sd1 file is left untouched. With
                    // no sd2 file, the merge starts from an empty list.
                    if (await res.ExistFile(SHUTDOWN_CHECKER_V2))
                    {
                        using (var content = await (await res.GetFile(SHUTDOWN_CHECKER_V2)).GetContent())
                        {
                            content.Position = 0;
                            await content.CopyToAsync(mem);
                        }
                        mem.Position = 0;
                        items = await XmlSerializerUtil.Load<ObservableCollection<UserCheckItemV2>>(mem);
                    }
                    else
                    {
                        items = new ObservableCollection<UserCheckItemV2>();
                    }

                    // A selected row whose Guid already exists remotely overwrites that remote
                    // entry's fields. Any other selected row is appended as the local object
                    // itself.
                    ctrl.Comment = ApplicationResource.CreateItemListLogicPreUpload.GetMessageAsAid();
                    //overwrite
                    foreach (UserCheckItemV2 ucv2 in _vm.RaiseObtainingGridEvent().SelectedItems)
                    {
                        //特定の項目だけ更新する
                        bool flg = false;
                        foreach (var cic in items)
                        {
                            if (ucv2.Guid.Equals(cic.Guid))
                            {
                                OverWriteUserCheckItem(cic, ucv2);
                                flg = true;
                                break;
                            }
                        }
                        if (!flg)
                        {
                            items.Add(ucv2);
                        }
                    }
                    
                    // The merged list is serialized to a stream and uploaded under the sd2 name.
                    ctrl.Comment = ApplicationResource.CreateItemListLogicUploading.GetMessageAsAid();
                    //upload file
                    using (var clientStream = await XmlSerializerUtil.Save(items))
                    {
                        await res.UploadFile(clientStream, SHUTDOWN_CHECKER_V2);
                    }
                    return true;
                });
                // Success or error is reported after the progress window closes, from its Result.
                if (((ProgressBarWindowViewModel)RaiseShowWindowEvent(typeof(ProgressBarWindow), work, true)).Result)
                {
                    string msgOk = ApplicationResource.CreateItemListLogicUploadSuccess.GetMessageAsAid();
                    RaiseShowDialogEvent(new MessageOkDialog(MessageKind.Information, msgOk));
                }
                else
                {
                    var msgErr = ApplicationResource.CreateItemListLogicUploadError.GetMessageAsAid();
                    RaiseShowDialogEvent(new MessageOkDialog(MessageKind.Error, msgErr));
                }
            }
        }


        /// <summary>
        /// Copies every listed field except Guid from dat onto org, so the identity of org stays
        /// the same. Comment is cloned, and DisplayStartUp is set to false instead of being copied.
        /// Because dat is a UserCheckItem, both V1 and V2 sources can be used.
        /// </summary>
        private static void OverWriteUserCheckItem(UserCheckItemV2 org, UserCheckItem dat)
        {
            org.Checked = dat.Checked;
            org.Comment = (string)dat.Comment.Clone();
            org.EndDate = dat.EndDate;
            org.EndTime = dat.EndTime;
            org.LastUpdate = dat.LastUpdate;
            org.Note = dat.Note;
            org.StartDate = dat.StartDate;
            org.StartTime = dat.StartTime;
            org.WeekDay0 = dat.WeekDay0;
            org.WeekDay1 = dat.WeekDay1;
            org.WeekDay2 = dat.WeekDay2;
            org.WeekDay3 = dat.WeekDay3;
            org.WeekDay4 = dat.WeekDay4;
            org.WeekDay5 = dat.WeekDay5;
            org.WeekDay6 = dat.WeekDay6;
            org.DisplayStartUp = false;
        }



        /// <summary>
        /// Numbers each grid row from 1 in its header. The row at index 0 shows "1".
        /// </summary>
        public void LoadingRowCommand(Object o)
        {
            var e = (DataGridRowEventArgs)o;
            e.Row.Header = (e.Row.GetIndex() + 1).ToString();
        }

        private CreateItemListViewModel _vm;

        public override void ExecAfterProcess()
        {
        }
    }
}
