using static PelveNex.Util.DialogUtil;

namespace PelveNex.View.Trigger.Dialog
{
    /// <summary>
    /// A message for the view to show with an OK button.
    /// </summary>
    public class MessageOkDialog
    {
        public MessageOkDialog(MessageKind kind, string message)
        {
            this.Kind = kind;
            this.Message = message;
        }

        public MessageKind Kind { get; }

        public string Message { get; }
    }
}
