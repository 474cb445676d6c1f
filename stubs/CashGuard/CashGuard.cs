// Stands in for the CashGuard cash machine's COM library cgactivexapi (clsCashGuard / clsCashGuardClass and
// its error codes), which Mono cannot create: 018's CASHGUARD creates "New clsCashGuardClass" and
// MiCashGuard handles its events. A plain machine: the customer's cash is what CashGuard.txt beside the
// program says (cents, e.g. "2000"); the machine takes it in when the file appears (the file is used up) and
// reports the amount inserted so far through CGStatusEvent (status 0) on the thread that initialised it.
// amountDueCG settles the payment: the change is what was inserted above the amount due (not enough inserted:
// CGERR_FALSEARG); an amount of 0 or less is paid out. regretCG and resetCG give the inserted cash back.
using System;
using System.Globalization;
using System.IO;

namespace cgactivexapi
{
    public enum CASHGUARDErrorCodes
    {
        CGERR_NONE = 0,
        CGERR_ERROR = 1,
        CGERR_FAILED = 2,
        CGERR_FALSEARG = 3,
        CGERR_NOTINIT = 4,
        CGERR_TIMEOUT = 5,
        CGERR_BUSY = 6,
        CGERR_TX = 7,
        CGERR_RX = 8,
        CGERR_NOTENOUGH = 9,
        CGERR_TOOMANY = 10,
        CGERR_PAYSTOP = 11,
        CGERR_FUNCTION_NOT_SUPPORTED = 12
    }

    public delegate void CGStatusEventHandler(int amount, short status, short mode);
    public delegate void CGErrorEventHandler(int errorCode, string errorText, string extInfo);
    public delegate void CGLevelWarningEventHandler(short warningType, int denomination, short numberOf, string typeString, string denominationString, string warningMessage, string extInfo);
    public delegate void CGCashSessionEventHandler(short infoType, int amount, string extInfo);

#pragma warning disable 67 // the error, level and session events: no hardware here raises them
    public class clsCashGuard
    {
        public event CGStatusEventHandler CGStatusEvent;
        public event CGErrorEventHandler CGErrorEvent;
        public event CGLevelWarningEventHandler CGLevelWarningEvent;
        public event CGCashSessionEventHandler CGCashSessionEvent;

        private System.Windows.Forms.Timer cashTimer;
        private bool loggedIn;
        private int inserted;

        /// <summary>The file the customer's cash is read from: CashGuard.txt beside the program.</summary>
        public static string CashFile
        {
            get { return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CashGuard.txt"); }
        }

        public int initCG(string initString, string traceFileName, ref string result)
        {
            if (cashTimer == null)
            {
                cashTimer = new System.Windows.Forms.Timer { Interval = 300 };
                cashTimer.Tick += delegate { TakeCash(); };
                cashTimer.Start();
            }
            result = "OK";
            return (int)CASHGUARDErrorCodes.CGERR_NONE;
        }

        public int loginStrCG(int shop, int till, ref string result)
        {
            if (cashTimer == null) { result = "Not initialised"; return (int)CASHGUARDErrorCodes.CGERR_NOTINIT; }
            loggedIn = true;
            result = "OK";
            return (int)CASHGUARDErrorCodes.CGERR_NONE;
        }

        public int logoutCG(ref string result)
        {
            loggedIn = false;
            result = "OK";
            return (int)CASHGUARDErrorCodes.CGERR_NONE;
        }

        public int exitCG(ref string result)
        {
            if (cashTimer != null) { cashTimer.Dispose(); cashTimer = null; }
            loggedIn = false;
            result = "OK";
            return (int)CASHGUARDErrorCodes.CGERR_NONE;
        }

        public int resetCG(ref string result)
        {
            inserted = 0;
            result = "OK";
            return (int)(cashTimer == null ? CASHGUARDErrorCodes.CGERR_NOTINIT : CASHGUARDErrorCodes.CGERR_NONE);
        }

        /// <summary>Settles a payment of amount (cents) against the cash inserted; change in cents.</summary>
        public int amountDueCG(int amount, string timestamp, ref int change, ref string result)
        {
            change = 0;
            if (!loggedIn) { result = "Not logged in"; return (int)CASHGUARDErrorCodes.CGERR_NOTINIT; }
            if (amount > 0 && inserted < amount)
            {
                result = "Inserted " + inserted + " of " + amount;
                return (int)CASHGUARDErrorCodes.CGERR_FALSEARG;
            }
            change = amount > 0 ? inserted - amount : -amount;
            inserted = 0;
            result = "OK";
            return (int)CASHGUARDErrorCodes.CGERR_NONE;
        }

        public int regretCG(int amount, string text)
        {
            inserted = 0;
            return (int)CASHGUARDErrorCodes.CGERR_NONE;
        }

        private void TakeCash()
        {
            if (!loggedIn || !File.Exists(CashFile)) return;
            int cents;
            string text;
            try
            {
                text = File.ReadAllText(CashFile).Trim();
                File.Delete(CashFile);
            }
            catch (IOException) { return; }
            if (!int.TryParse(text, NumberStyles.Integer, CultureInfo.InvariantCulture, out cents) || cents <= 0) return;
            inserted += cents;
            CGStatusEventHandler handler = CGStatusEvent;
            if (handler != null) handler(inserted, 0, 0);
        }
    }

    public class clsCashGuardClass : clsCashGuard
    {
    }
}
