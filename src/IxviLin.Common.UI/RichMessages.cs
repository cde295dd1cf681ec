/*
 * Offers the same message helpers as Messages, with the same message building, test-mode debug
 * text and silent-mode logging. The exception is ErrorMsg, which shows its dialog through a shared
 * Infragistics UltraMessageBoxManager using formatted text, with the additional text placed in the
 * footer only in test mode. The other helpers use the standard WinForms MessageBox. Mode flags are
 * read on each call, so a change in global settings or the status vector takes effect on the next
 * message.
 */
using System;
using System.Windows.Forms;
using Infragistics.Win.UltraMessageBox;
using IxviLin.Common.Core;
using IxviLin.Common.UserSettings;
using IxviLin.Common.Utils;

namespace IxviLin.Common.UI
{
	public static class RichMessages
	{
	    public static bool IsTestMode => GlobalSettings.Instance.TestMode;
	    public static bool IsSilentMode => !StatusVectorContainer.IsNotSilentMode();

		/// <summary>
		/// The silent branch returns before the "NB" log entry, so that entry is written only after
		/// a shown dialog is closed; otherwise the text is built as in Messages.BugMsg.
		/// </summary>
		public static void BugMsg(string message
			, string debugMsg
			, bool doesContinue = true)
		{
            EventLogger.LogVerbose("ModUtil.BugMsg()");
			var strLongMsg = message + Environment.NewLine;
			if (doesContinue) {
				strLongMsg += Environment.NewLine + "The program will try to continue.";
			}
            strLongMsg += Environment.NewLine + "Please contact the program manufacturer or reseller to report this bug.";
			if (IsTestMode) {
				strLongMsg += Environment.NewLine + Environment.NewLine
					+ "Additional information:" + Environment.NewLine  
					+ debugMsg;
			}
			if (IsSilentMode)
			{
			    Redirect2Log("Bug", strLongMsg);
			    return;
			}
            MessageBox.Show(strLongMsg, @"IxviLin: Bug warning.",
                MessageBoxButtons.OK, MessageBoxIcon.Warning);
            EventLogger.LogError("\"" + message + "\"\t" + debugMsg, "NB");
		}


        public static bool ConfirmMsg(string message)
        {
            return ConfirmMsg(message, string.Empty, "Are you sure?");
        }

        public static bool ConfirmMsg(string message, string debugMsg)
        {
            return ConfirmMsg(message, debugMsg, "Are you sure?");
        }

        public static bool ConfirmMsg(string message, string debugMsg, string question)
        {
            return ConfirmMsg(message, debugMsg, question, true);
        }

        /// <summary>
        /// Returns true without asking in silent mode, because userAnswer starts as Yes. defaultNo
        /// makes No the button chosen by Enter.
        /// </summary>
        public static bool ConfirmMsg(string message, string debugMsg, string question, bool defaultNo)
        {
            EventLogger.LogVerbose("ModUtil.ConfirmMsg()");
            var strLongMsg = message;
            DialogResult userAnswer = DialogResult.Yes;
            if (IsTestMode)
            {
                strLongMsg += Environment.NewLine + Environment.NewLine
                              + "Additional information:" + Environment.NewLine
                              + debugMsg;
            }
            // The question always comes last, after any test-mode debug text.
            strLongMsg += Environment.NewLine + Environment.NewLine + question;
            if (!IsSilentMode)
            {
                userAnswer = MessageBox.Show(strLongMsg, "IxviLin: Confirmation.",
                                             MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                             (defaultNo) ? MessageBoxDefaultButton.Button2 : MessageBoxDefaultButton.Button1);
            }
            return (userAnswer == DialogResult.Yes);
        }

        public static void InfoMsg(string message, string debugMsg)
        {
            EventLogger.LogVerbose("ModUtil.InfoMsg()");
            var strLongMsg = message;
            if (IsTestMode) {
                strLongMsg += Environment.NewLine + Environment.NewLine
                    + "Additional information:" + Environment.NewLine  
                    + debugMsg;
            }
			if (IsSilentMode) {
			    Redirect2Log("Info", message);
			    return;
			}
            MessageBox.Show(strLongMsg, @"IxviLin: Information", MessageBoxButtons.OK,
                MessageBoxIcon.Information);
        }

        public static void InfoMsg(string message)
        {
            InfoMsg(message, string.Empty);
        }

        /// <summary>
        /// The additional text is handled differently from the other helpers. In silent mode it is
        /// appended in braces only when test mode is on, and the caption is used as the log
        /// category. For example, message "Save failed" and additional "IO" log "ErrorMsg: Save
        /// failed" followed by a line "{IO}". When a dialog is shown, test mode is checked inside
        /// ShowRichMessageBox, which decides whether the footer gets the additional text.
        /// </summary>
        public static void ErrorMsg(string message, string additional, bool doLog = true, string caption = "Error")
        {
            if (doLog)
            {
                EventLogger.LogVerbose("IxviLin.Common.UI.ErrorRichMsg()");
            }
            if (IsSilentMode)
            {
                if (IsTestMode)
                {
                    message += Environment.NewLine + "{" + additional + "}";
                }
                Redirect2Log(caption, message);
            }
            else
            {
                ShowRichMessageBox(message, caption, additional, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Uses the defaults, so the trace line is logged and the caption is "Error".
        /// </summary>
        public static void ErrorMsg(string message)
        {
            ErrorMsg(message, string.Empty);
        }


        /// <summary>
        /// Identical in behaviour to Messages.WarnMsg and uses the standard MessageBox, not the
        /// Infragistics manager.
        /// </summary>
        public static void WarnMsg(string message, string debugMsg)
        {
            EventLogger.LogVerbose("ModUtil.WarnMsg()");
            var strLongMsg = message;

            if (IsTestMode)
            {
                strLongMsg += Environment.NewLine + Environment.NewLine + "Additional information:" 
                    + Environment.NewLine + debugMsg;
            }
            if (IsSilentMode) {
                Redirect2Log("Warn", strLongMsg);
            } else {
                MessageBox.Show(strLongMsg, @"IxviLin: Warning.", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }    
        }


        public static void WarnMsg(string message)
        {
            WarnMsg(message, string.Empty);
        }

        /// <summary>
        /// Silent mode logs the text and returns OK so callers proceed. Otherwise it writes the
        /// "NW" entry before the dialog opens and returns OK or Cancel as chosen.
        /// </summary>
        public static DialogResult WarnMsg2(string message, string debugMsg)
        {
            EventLogger.LogVerbose("ModUtil.WarnMsg2()");
            var strLongMsg = message;

            if (IsTestMode) {
                strLongMsg += Environment.NewLine + Environment.NewLine
                              + "Additional information:" + Environment.NewLine
                              + debugMsg;
            }
            if (IsSilentMode) {
                Redirect2Log("Warn", strLongMsg);
                return DialogResult.OK;
            }
            EventLogger.LogError("\"" + message + "\"\t" + debugMsg, "NW");
            return MessageBox.Show(strLongMsg, "IxviLin: Warning.",
                                   MessageBoxButtons.OKCancel, MessageBoxIcon.Warning,
                                   MessageBoxDefaultButton.Button1);
        }


        /// <summary>
        /// One manager is created when the class initializes and is shared by both show helpers
        /// below.
        /// </summary>
        private static readonly UltraMessageBoxManager _manager = new UltraMessageBoxManager();

        /// <summary>
        /// The category is prefixed to "Msg: ", so the caption "Error" gives a line starting
        /// "ErrorMsg: ".
        /// </summary>
        internal static void Redirect2Log(string cat, string msg)
		{
            EventLogger.LogError(cat + "Msg: " + msg);
		}

        /// <summary>
        /// Plain-text variant: the message goes to Text and the footer stays null unless test mode
        /// is on. The dialog is centered on the screen, and the method returns the button the user
        /// clicked.
        /// </summary>
        internal static DialogResult ShowMessageBox(string message, string caption, string additional, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            var info = new UltraMessageBoxInfo
                           {
                               Caption = "IxviLin: " + caption,
                               Text = message,
                               Footer = null,
                               Buttons = buttons,
                               Icon = icon,
                               StartPosition = DialogStartPosition.CenterScreen
                           };
            if (IsTestMode)
            {
                info.Footer = additional;
            }
            return _manager.ShowMessageBox(info);
        }

        /// <summary>
        /// Same as ShowMessageBox but sets the formatted-text properties, so message and additional
        /// are given to the Infragistics box as formatted text rather than plain Text and Footer.
        /// </summary>
        internal static DialogResult ShowRichMessageBox(string message, string caption, string additional, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            var info = new UltraMessageBoxInfo
                           {
                               Caption = "IxviLin: " + caption,
                               TextFormatted = message,
                               FooterFormatted = null,
                               Buttons = buttons,
                               Icon = icon,
                               StartPosition = DialogStartPosition.CenterScreen
                           };
            if (IsTestMode)
            {
                info.FooterFormatted = additional;
            }
            // Returns the result from the shared manager; ErrorMsg ignores it because only OK is
            // offered.
            return _manager.ShowMessageBox(info);
        }
    }
}
