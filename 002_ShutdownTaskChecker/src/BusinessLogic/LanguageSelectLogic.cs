/*
 * Runs the language selection dialog. On load it disables the window's close button and fills the
 * list from the languages XmlMessageUtil reports. OK closes with Result true only when a language
 * id is selected, and otherwise shows a warning and keeps the window open. Cancel closes with
 * Result false.
 */
using System.Windows;
using PelveNex.BusinessLogic;
using PelveNex.ViewModel;
using ShutdownTaskChecker.ViewModel;
using ShutdownTaskChecker.Util;
using PelveNex.View.Trigger.Dialog;
using PelveNex.Util;
using PelveNex.Model;

namespace ShutdownTaskChecker.BusinessLogic
{
    class LanguageSelectLogic : AbstractBusinessLogic
    {
        private LanguageSelectViewModel _vm;

        public override AbstractViewModel ViewModel
        {
            get
            {
                return this._vm;
            }
        }

        public LanguageSelectLogic(LanguageSelectViewModel vm)
        {
            this._vm = vm;
        }

        public void Loaded(object param)
        {
            FormUtil.EnableCloseButton(_vm.WindowInstance, false);
			
            // A new list is built from the dictionary's values, so the display order follows the
            // dictionary's enumeration order.
            this._vm.Languages = new System.Collections.Generic.List<LanguageFileModel>(XmlMessageUtil.GetLanguages().Values);
        }

        public void OK_CLICK(object param)
        {
            // A null or empty id counts as no choice. The dialog stays open after the warning is
            // dismissed.
            if (string.IsNullOrEmpty(_vm.SelectLanguageId))
            {
                string msg = XmlMessageUtil.GetMessageAsAid(ApplicationResource.LanguageSelectLogicNeedSelect);
                RaiseShowDialogEvent(new MessageOkDialog(DialogUtil.MessageKind.Warning, msg));
            }
            else
            {
                // Result tells the caller whether the choice should be applied.
                this._vm.Result = true;
                RaiseCloseWindowEvent();
            }
        }

        public void CANCEL_CLICK(object param)
        {
            this._vm.Result = false;
            RaiseCloseWindowEvent();
        }
    }
}
