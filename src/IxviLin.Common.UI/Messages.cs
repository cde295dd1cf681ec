/*
 * Shows WinForms message boxes for bugs, confirmations, information, errors and warnings, each
 * built by appending fixed text to the caller's message. In test mode the debug text is appended
 * under an "Additional information:" heading. In silent mode no dialog appears and the text goes
 * to the error log through Redirect2Log instead. The overloads with fewer arguments pass an empty
 * debug string or default question and delegate to the fullest version. Both mode flags are read
 * fresh on every call.
 */
using System;
using System.Windows.Forms;
using IxviLin.Common.Core;
using IxviLin.Common.UserSettings;
using IxviLin.Common.Utils;

namespace IxviLin.Common.UI
{
	public static class Messages
	{
        public static bool IsTestMode => GlobalSettings.Instance.TestMode;
        /// <summary>
        /// True when StatusVectorContainer reports that silent mode is not off; evaluated on each
        /// access.
        /// </summary>
        public static bool IsSilentMode => !StatusVectorContainer.IsNotSilentMode();

        /// <summary>
        /// Builds the message, an optional "will try to continue" line, a contact line and, in test
        /// mode, the debug text. The silent branch returns before the tagged "NB" log entry, so
        /// that entry is written only after a shown dialog is closed.
        /// </summary>
        public static void BugMsg(string message
			, string debugMsg
			, bool doesContinue = true)
		{
            EventLogger.LogVerbose("ModUtil.BugMsg()");
			// The trailing newline plus the newline prefixed below leave a blank line after the
			// caller's message.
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
        /// In silent mode no dialog is shown and the method returns true, because userAnswer starts
        /// as Yes. With defaultNo the No button (Button2) is the default, so pressing Enter
        /// declines.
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
            // The question is appended after any debug text, so it ends the dialog text.
            strLongMsg += Environment.NewLine + Environment.NewLine + question;
            if (!IsSilentMode)
            {
                userAnswer = MessageBox.Show(strLongMsg, @"IxviLin: Confirmation.",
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
        /// doLog controls only the verbose trace line; in silent mode the redirect to the log still
        /// happens. The caption becomes the title, for example "IxviLin: Error.".
        /// </summary>
        public static void ErrorMsg(string message, string debugMsg, bool doLog = true, string caption = "Error")
        {
            if (doLog)
            {
                EventLogger.LogVerbose("ModUtil.ErrorMsg()");
            }
            var strLongMsg = message;
            if (IsTestMode) {
                strLongMsg += Environment.NewLine + Environment.NewLine
                              + "Additional information:" + Environment.NewLine
                              + debugMsg;
            }
            if (IsSilentMode) {
                Redirect2Log("Error", strLongMsg);
                return;
            }
            MessageBox.Show(strLongMsg, "IxviLin: " + caption + ".",
                            MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        public static void ErrorMsg(string message)
        {
            ErrorMsg(message, string.Empty, true, "Error");
        }


        /// <summary>
        /// Same as WarnMsg2 except that it shows only an OK button, returns nothing and writes no
        /// tagged "NW" entry.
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
        /// Shows OK and Cancel with OK as the default and returns the button chosen. In silent mode
        /// it logs the text and returns OK without asking. The "NW" entry is written only when a
        /// dialog will be shown.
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
            return MessageBox.Show(strLongMsg, @"IxviLin: Warning.",
                MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, 
                MessageBoxDefaultButton.Button1);
        }


		/// <summary>
		/// Prefixes the type to "Msg: ", so "Warn" produces a log line starting "WarnMsg: ".
		/// </summary>
		internal static void Redirect2Log(string strType, string strMsg)
		{
			EventLogger.LogError(strType + "Msg: " + strMsg);
		}

    }
}
