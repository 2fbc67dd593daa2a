/*
 * Checks a hex key against an ID string and shows the same information message box when either
 * string is empty, the key has an odd length, or the decoded key differs from ID. On a match it
 * returns with nothing shown.
 */
using System;
using System.Windows.Forms;

class License
{
    public static void Scan(string ID, string Key, byte XOR_2)
    {
        byte i_XOR = 254;
        byte i_Byte;
        string Ascii;
        string TestID = "";
        char ch;
        string Meldung = "Klassenbibliothek zur Nutzung der USB-Controller AN2131 und AN2135  " + '\n' + '\r' + '\n' + '\r' +
            "        Unregistrierte Version 1.9.3" + '\n' + '\r' + '\n' + '\r' +
            "        Muster Hard- & Softwareentwicklung" + '\n' + '\r' + '\n' + '\r' +
            "        Muster, Max" + '\n' + '\r' +
            "        Musterweg 1" + '\n' + '\r' +
            "        00000 Musterstadt" + '\n' + '\r' + '\n' + '\r' +
            "        Telefon :   0000/000000" + '\n' + '\r' +
            "        Mobil     :   0000/0000000" + '\n' + '\r' +
            "        Fax       :   0000/00000000" + '\n' + '\r' +
            "        eMail     :   info@muster.example";
        int i;

        if (ID.Length == 0 | Key.Length == 0) { MessageBox.Show(Meldung, "  Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information); return; }
        if ((Key.Length % 2) != 0) { MessageBox.Show(Meldung, "Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information); return; }

        for (i = 0; i < Key.Length; i += 2)
        {
            Ascii = Key.Substring(i, 2);
            // Each hex pair becomes one byte, is XORed with XOR_2 and a rolling mask, and is
            // prepended, so the key holds ID in reverse order. A non-hex pair makes Convert.ToByte
            // throw.
            i_Byte = Convert.ToByte(Ascii, 16);
            i_Byte = (byte)(i_Byte ^ XOR_2);
            i_Byte = (byte)(i_Byte ^ i_XOR);
            ch = (char)i_Byte;
            TestID = ch.ToString() + TestID;

            // The mask runs 254, 248, 242 and so on, down by 6 to 2, then back to 254, a cycle of
            // 43 values.
            if (i_XOR == 2) { i_XOR = 254; } else { i_XOR = (byte)(i_XOR - 6); }
        }
        if (TestID != ID) { MessageBox.Show(Meldung, "Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information); return; }
    }
}
