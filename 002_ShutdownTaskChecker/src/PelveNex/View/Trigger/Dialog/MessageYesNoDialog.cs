using static PelveNex.Util.DialogUtil;

namespace PelveNex.View.Trigger.Dialog
{
    /// <summary>
    /// A message for the view to show with Yes and No buttons.
    /// </summary>
    public class MessageYesNoDialog : MessageOkDialog
    {
        public MessageYesNoDialog(MessageKind kind, string message) : base(kind, message)
        {
        }
    }
}
