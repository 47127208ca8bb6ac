/*
 * Builds a Windows Forms window that makes random passwords from letters, digits and punctuation
 * symbols, chosen by checkboxes, and copies them to the clipboard, with captions in English,
 * French or Spanish. A click on the generate button reads the three checkboxes and the length box.
 * It runs the one block of gen_Click that matches that checkbox combination, which appends one
 * character per loop pass until the length is reached and then writes the text to the result box.
 * Every random draw goes through the nested SecureRandom class, one instance per click. copy_Click
 * later reads the result box. The language spinner's Text is read by the generate, copy and
 * language handlers to pick caption wording.
 */
using System;
using System.Drawing;
using System.Security.Cryptography;
using System.Windows.Forms;

namespace passwordgenerator
{
    /// <summary>
    /// The form owns every control as a field; the constructor must run InitializeComponent before
    /// any handler, since all handlers read or write these fields.
    /// </summary>
    public class PasswordGenerator : System.Windows.Forms.Form
    {
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        /// <summary>
        /// Checked by default, as are letter and space, so the first click draws from every group.
        /// </summary>
        private System.Windows.Forms.CheckBox num;
        private System.Windows.Forms.CheckBox letter;
        /// <summary>
        /// The checkbox stored in space turns on the 30-symbol punctuation set; no branch of
        /// gen_Click ever appends a space character.
        /// </summary>
        private System.Windows.Forms.CheckBox space;
        /// <summary>
        /// Length selector bounded to 6..250 with a default of 12 in InitializeComponent; gen_Click
        /// treats its Value as the exact password length.
        /// </summary>
        private System.Windows.Forms.NumericUpDown nbrcar;
        private System.Windows.Forms.Button gen;
        /// <summary>
        /// Multiline box holding the last password or the no-group message; copy_Click copies
        /// whatever text it holds, including anything the user typed into it.
        /// </summary>
        private System.Windows.Forms.TextBox result;
        private System.Windows.Forms.Button copy;
        /// <summary>
        /// Spinner with the items EN, FR and ES; gen_Click, copy_Click and lang_SelectedItemChanged
        /// compare its Text with these codes to choose captions.
        /// </summary>
        private System.Windows.Forms.DomainUpDown lang;
        /// <summary>
        /// Caption labels for the length box and the language spinner, rewritten by
        /// lang_SelectedItemChanged.
        /// </summary>
        private System.Windows.Forms.Label nbrcartext;
        private System.Windows.Forms.Label langtext;
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Wraps a cryptographic random number generator to draw unbiased integers below a bound.
        /// gen_Click creates one per click, uses it for every character of that password and
        /// disposes it at the end of the handler.
        /// </summary>
        private class SecureRandom : IDisposable
        {
            /// <summary>
            /// The only source of randomness for passwords; owned by this wrapper and released only
            /// by its Dispose.
            /// </summary>
            private readonly RNGCryptoServiceProvider provider = new RNGCryptoServiceProvider();

            /// <summary>
            /// Returns an integer in [0, maxValue) by reading 4 random bytes as an unsigned 32-bit
            /// number and reducing it modulo maxValue, retrying any draw that would make some
            /// results more likely than others.
            /// </summary>
            public int Next(int maxValue)
            {
                // A bound of 1 has a single possible result, 0, so no bytes are read; zero and
                // negative bounds also return 0 here instead of throwing. The single-group
                // branches in gen_Click call Next(1) and so always get 0.
                if (maxValue <= 1) { return 0; }
                // Four bytes make one 32-bit candidate per attempt; the same array is refilled on
                // each retry.
                byte[] bytes = new byte[4];
                // limit is the largest multiple of maxValue not above uint.MaxValue. For maxValue
                // 26, uint.MaxValue % 26 is 21, so limit is 4294967274 = 26 * 165191049, and the
                // accepted values 0..4294967273 give each remainder exactly 165191049 times.
                uint limit = uint.MaxValue - (uint.MaxValue % (uint) maxValue);
                uint value;
                do
                {
                    // Draw again while the value falls in the leftover top slice: 22 values for a
                    // bound of 26, 16 for 30, 6 for 10. For the bounds used here, a retry happens
                    // less than once in 190 million draws.
                    provider.GetBytes(bytes);
                    // BitConverter uses machine byte order; since all four bytes are random, the
                    // order does not change the distribution.
                    value = BitConverter.ToUInt32(bytes, 0);
                } while (value >= limit);
                // value is below limit, a multiple of maxValue, so the remainder is uniform over
                // 0..maxValue-1 and always fits in an int.
                return (int) (value % (uint) maxValue);
            }

            /// <summary>
            /// Releases the underlying generator; gen_Click calls it once after building the
            /// password.
            /// </summary>
            public void Dispose() { provider.Dispose(); }
        }

        /// <summary>
        /// Creates and lays out all controls and wires the click, checked-changed and selected-item
        /// handlers; the form starts in English with all three checkboxes checked and a length of
        /// 12.
        /// </summary>
        public PasswordGenerator()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
        }

        /// <summary>
        /// Attached to label1's Click in InitializeComponent; the body is empty, so clicking the
        /// title has no effect.
        /// </summary>
        private void label1_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Attached to the num checkbox's CheckedChanged; the body is empty, so checkbox changes
        /// take effect only when gen_Click reads the Checked values.
        /// </summary>
        private void checkBox1_CheckedChanged(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Builds one password per click. It maps the three checkboxes to 0/1 flags, and exactly
        /// one of the eight following blocks matches the flag combination. That block loops, each
        /// pass choosing a character group uniformly among the enabled ones and then a character
        /// uniformly within that group, and writes the finished string to result.
        /// </summary>
        private void gen_Click(object sender, EventArgs e)
        {
            // A new generator per click; it is disposed at the end of this method, after whichever
            // block ran.
            SecureRandom rand = new SecureRandom();

            // Writes back the plain caption of the copy button, replacing a confirmation caption
            // left by copy_Click; text other than EN, FR or ES leaves the caption unchanged.
            if(lang.Text == "EN") {copy.Text = "Copy";}
            if(lang.Text == "FR") {copy.Text = "Copier";}
            if(lang.Text == "ES") {copy.Text = "Copiar";}

            // Each flag is 1 for a checked box and 0 otherwise; the blocks below test all three
            // flags, so exactly one combination matches.
            int is_letter = 0;
            int is_num = 0;
            int is_space = 0;
            // Target length from the numeric box, limited to 6..250 by its Minimum and Maximum.
            long size = (long) nbrcar.Value;
            string pass = "";
            // length mirrors pass.Length after each pass, alea picks the character group and lett
            // the character inside it. Each pass appends exactly one character, because every
            // possible lett value has a matching append, so each loop stops when length reaches
            // size.
            int length = 0, alea = 0, lett = 0;

            // Copy the checkbox state into the flags; the second trio of checks sets the same
            // flags to 0 for unchecked boxes.
            if (letter.Checked == true){is_letter = 1;}
            if (num.Checked == true){is_num = 1;}
            if (space.Checked == true){is_space = 1;}

            if (letter.Checked == false){is_letter = 0;}
            if (num.Checked == false){is_num = 0;}
            if (space.Checked == false){is_space = 0;}

            // All groups: lowercase, uppercase, digits and symbols each get a quarter of the
            // draws. For example, a given digit appears at a position with chance 1/4 * 1/10 =
            // 1/40, a given lowercase letter 1/104 and a given symbol 1/120.
            if (is_letter == 1 && is_num == 1 && is_space == 1)
            {
                // Runs size passes, one character each, since size is at least 6 and length starts
                // at 0.
                while (size != length)
                {
                    // 0 lowercase, 1 uppercase, 2 digit, 3 symbol, each with chance 1/4.
                    alea = rand.Next(4);
                    if (alea == 0)
                    {
                        // Index 0..25 maps in order to a..z through the equality chain; exactly
                        // one test matches. The same chain is repeated in three later blocks, so a
                        // change to the letter set must be made in all four.
                        lett = (rand.Next(26));
                        if (lett == 0) { pass += "a"; }
                        if (lett == 1) { pass += "b"; }
                        if (lett == 2) { pass += "c"; }
                        if (lett == 3) { pass += "d"; }
                        if (lett == 4) { pass += "e"; }
                        if (lett == 5) { pass += "f"; }
                        if (lett == 6) { pass += "g"; }
                        if (lett == 7) { pass += "h"; }
                        if (lett == 8) { pass += "i"; }
                        if (lett == 9) { pass += "j"; }
                        if (lett == 10) {pass += "k"; }
                        if (lett == 11) {pass += "l"; }
                        if (lett == 12) {pass += "m"; }
                        if (lett == 13) {pass += "n"; }
                        if (lett == 14) {pass += "o"; }
                        if (lett == 15) {pass += "p"; }
                        if (lett == 16) {pass += "q"; }
                        if (lett == 17) {pass += "r"; }
                        if (lett == 18) {pass += "s"; }
                        if (lett == 19) {pass += "t"; }
                        if (lett == 20) {pass += "u"; }
                        if (lett == 21) {pass += "v"; }
                        if (lett == 22) {pass += "w"; }
                        if (lett == 23) {pass += "x"; }
                        if (lett == 24) {pass += "y"; }
                        if (lett == 25) {pass += "z"; }
                    }

                    if (alea == 1)
                    {
                        // Same 0..25 mapping for A..Z, also repeated in three later blocks.
                        lett = (rand.Next(26));
                        if (lett == 0) { pass += "A"; }
                        if (lett == 1) { pass += "B"; }
                        if (lett == 2) { pass += "C"; }
                        if (lett == 3) { pass += "D"; }
                        if (lett == 4) { pass += "E"; }
                        if (lett == 5) { pass += "F"; }
                        if (lett == 6) { pass += "G"; }
                        if (lett == 7) { pass += "H"; }
                        if (lett == 8) { pass += "I"; }
                        if (lett == 9) { pass += "J"; }
                        if (lett == 10) {pass += "K"; }
                        if (lett == 11) {pass += "L"; }
                        if (lett == 12) {pass += "M"; }
                        if (lett == 13) {pass += "N"; }
                        if (lett == 14) {pass += "O"; }
                        if (lett == 15) {pass += "P"; }
                        if (lett == 16) {pass += "Q"; }
                        if (lett == 17) {pass += "R"; }
                        if (lett == 18) {pass += "S"; }
                        if (lett == 19) {pass += "T"; }
                        if (lett == 20) {pass += "U"; }
                        if (lett == 21) {pass += "V"; }
                        if (lett == 22) {pass += "W"; }
                        if (lett == 23) {pass += "X"; }
                        if (lett == 24) {pass += "Y"; }
                        if (lett == 25) {pass += "Z"; }
                    }

                    if (alea == 2)
                    {
                        // Index 0..9 maps to the digit of the same value; the same chain appears
                        // in three later blocks.
                        lett = rand.Next(10);
                        if (lett == 0) { pass += "0"; }
                        if (lett == 1) { pass += "1"; }
                        if (lett == 2) { pass += "2"; }
                        if (lett == 3) { pass += "3"; }
                        if (lett == 4) { pass += "4"; }
                        if (lett == 5) { pass += "5"; }
                        if (lett == 6) { pass += "6"; }
                        if (lett == 7) { pass += "7"; }
                        if (lett == 8) { pass += "8"; }
                        if (lett == 9) { pass += "9"; }
                    }

                    if (alea == 3)

                    {
                        // Index 0..29 selects one of 30 punctuation symbols, among them the double
                        // quote and apostrophe. The list is repeated unchanged in three later
                        // blocks, so editing the symbol set means editing all four.
                        lett = rand.Next(30);
                        if (lett == 0) {pass += "@"; }
                        if (lett == 1) {pass += "["; }
                        if (lett == 2) {pass += "]"; }
                        if (lett == 3) {pass += "^"; }
                        if (lett == 4) {pass += "-"; }
                        if (lett == 5) {pass += "!"; }
                        if (lett == 6) {pass += "\""; }
                        if (lett == 7) {pass += "#"; }
                        if (lett == 8) {pass += "$"; }
                        if (lett == 9) {pass += "%"; }
                        if (lett == 10) {pass += "&"; }
                        if (lett == 11) {pass += "'"; }
                        if (lett == 12) {pass += "("; }
                        if (lett == 13) {pass += ")"; }
                        if (lett == 14) {pass += "*"; }
                        if (lett == 15) {pass += "+"; }
                        if (lett == 16) {pass += ","; }
                        if (lett == 17) {pass += "_"; }
                        if (lett == 18) {pass += "."; }
                        if (lett == 19) {pass += "/"; }
                        if (lett == 20) {pass += ":"; }
                        if (lett == 21) {pass += ";"; }
                        if (lett == 22) {pass += "{"; }
                        if (lett == 23) {pass += "}"; }
                        if (lett == 24) {pass += "<"; }
                        if (lett == 25) {pass += ">"; }
                        if (lett == 26) {pass += "="; }
                        if (lett == 27) {pass += "|"; }
                        if (lett == 28) {pass += "~"; }
                        if (lett == 29) {pass += "?"; }
                    }
                    // Refresh the loop counter from the string itself, which the while test
                    // compares with size.
                    length = pass.Length;
                }
                // The finished password replaces whatever result held; the copy button acts on it
                // afterwards.
                result.Text = pass;
            }

            // Letters and digits: alea 0..2 gives lowercase, uppercase and digits a third each, so
            // a given digit has chance 1/30 per position and a given letter 1/78.
            if (is_letter == 1 && is_num == 1 && is_space == 0)
            {
                while (size != length)
                {
                    alea = rand.Next(3);
                    if (alea == 0)
                    {
                        lett = (rand.Next(26));
                        if (lett == 0) { pass += "a"; }
                        if (lett == 1) { pass += "b"; }
                        if (lett == 2) { pass += "c"; }
                        if (lett == 3) { pass += "d"; }
                        if (lett == 4) { pass += "e"; }
                        if (lett == 5) { pass += "f"; }
                        if (lett == 6) { pass += "g"; }
                        if (lett == 7) { pass += "h"; }
                        if (lett == 8) { pass += "i"; }
                        if (lett == 9) { pass += "j"; }
                        if (lett == 10) {pass += "k"; }
                        if (lett == 11) {pass += "l"; }
                        if (lett == 12) {pass += "m"; }
                        if (lett == 13) {pass += "n"; }
                        if (lett == 14) {pass += "o"; }
                        if (lett == 15) {pass += "p"; }
                        if (lett == 16) {pass += "q"; }
                        if (lett == 17) {pass += "r"; }
                        if (lett == 18) {pass += "s"; }
                        if (lett == 19) {pass += "t"; }
                        if (lett == 20) {pass += "u"; }
                        if (lett == 21) {pass += "v"; }
                        if (lett == 22) {pass += "w"; }
                        if (lett == 23) {pass += "x"; }
                        if (lett == 24) {pass += "y"; }
                        if (lett == 25) {pass += "z"; }
                    }

                    if (alea == 1)
                    {
                        lett = (rand.Next(26));
                        if (lett == 0) { pass += "A"; }
                        if (lett == 1) { pass += "B"; }
                        if (lett == 2) { pass += "C"; }
                        if (lett == 3) { pass += "D"; }
                        if (lett == 4) { pass += "E"; }
                        if (lett == 5) { pass += "F"; }
                        if (lett == 6) { pass += "G"; }
                        if (lett == 7) { pass += "H"; }
                        if (lett == 8) { pass += "I"; }
                        if (lett == 9) { pass += "J"; }
                        if (lett == 10) {pass += "K"; }
                        if (lett == 11) {pass += "L"; }
                        if (lett == 12) {pass += "M"; }
                        if (lett == 13) {pass += "N"; }
                        if (lett == 14) {pass += "O"; }
                        if (lett == 15) {pass += "P"; }
                        if (lett == 16) {pass += "Q"; }
                        if (lett == 17) {pass += "R"; }
                        if (lett == 18) {pass += "S"; }
                        if (lett == 19) {pass += "T"; }
                        if (lett == 20) {pass += "U"; }
                        if (lett == 21) {pass += "V"; }
                        if (lett == 22) {pass += "W"; }
                        if (lett == 23) {pass += "X"; }
                        if (lett == 24) {pass += "Y"; }
                        if (lett == 25) {pass += "Z"; }
                    }

                    if (alea == 2)
                    {
                        lett = rand.Next(10);
                        if (lett == 0) { pass += "0"; }
                        if (lett == 1) { pass += "1"; }
                        if (lett == 2) { pass += "2"; }
                        if (lett == 3) { pass += "3"; }
                        if (lett == 4) { pass += "4"; }
                        if (lett == 5) { pass += "5"; }
                        if (lett == 6) { pass += "6"; }
                        if (lett == 7) { pass += "7"; }
                        if (lett == 8) { pass += "8"; }
                        if (lett == 9) { pass += "9"; }
                    }

                    length = pass.Length;
                }
                result.Text = pass;
            }

            // Letters only: alea 0 or 1 picks lowercase or uppercase half the time each, so each
            // of the 52 letters has chance 1/52 per position.
            if (is_letter == 1 && is_num == 0 && is_space == 0)
            {
                while (size != length)
                {
                    alea = rand.Next(2);
                    if (alea == 0)
                    {
                        lett = (rand.Next(26));
                        if (lett == 0) { pass += "a"; }
                        if (lett == 1) { pass += "b"; }
                        if (lett == 2) { pass += "c"; }
                        if (lett == 3) { pass += "d"; }
                        if (lett == 4) { pass += "e"; }
                        if (lett == 5) { pass += "f"; }
                        if (lett == 6) { pass += "g"; }
                        if (lett == 7) { pass += "h"; }
                        if (lett == 8) { pass += "i"; }
                        if (lett == 9) { pass += "j"; }
                        if (lett == 10) {pass += "k"; }
                        if (lett == 11) {pass += "l"; }
                        if (lett == 12) {pass += "m"; }
                        if (lett == 13) {pass += "n"; }
                        if (lett == 14) {pass += "o"; }
                        if (lett == 15) {pass += "p"; }
                        if (lett == 16) {pass += "q"; }
                        if (lett == 17) {pass += "r"; }
                        if (lett == 18) {pass += "s"; }
                        if (lett == 19) {pass += "t"; }
                        if (lett == 20) {pass += "u"; }
                        if (lett == 21) {pass += "v"; }
                        if (lett == 22) {pass += "w"; }
                        if (lett == 23) {pass += "x"; }
                        if (lett == 24) {pass += "y"; }
                        if (lett == 25) {pass += "z"; }
                    }

                    if (alea == 1)
                    {
                        lett = (rand.Next(26));
                        if (lett == 0) { pass += "A"; }
                        if (lett == 1) { pass += "B"; }
                        if (lett == 2) { pass += "C"; }
                        if (lett == 3) { pass += "D"; }
                        if (lett == 4) { pass += "E"; }
                        if (lett == 5) { pass += "F"; }
                        if (lett == 6) { pass += "G"; }
                        if (lett == 7) { pass += "H"; }
                        if (lett == 8) { pass += "I"; }
                        if (lett == 9) { pass += "J"; }
                        if (lett == 10) {pass += "K"; }
                        if (lett == 11) {pass += "L"; }
                        if (lett == 12) {pass += "M"; }
                        if (lett == 13) {pass += "N"; }
                        if (lett == 14) {pass += "O"; }
                        if (lett == 15) {pass += "P"; }
                        if (lett == 16) {pass += "Q"; }
                        if (lett == 17) {pass += "R"; }
                        if (lett == 18) {pass += "S"; }
                        if (lett == 19) {pass += "T"; }
                        if (lett == 20) {pass += "U"; }
                        if (lett == 21) {pass += "V"; }
                        if (lett == 22) {pass += "W"; }
                        if (lett == 23) {pass += "X"; }
                        if (lett == 24) {pass += "Y"; }
                        if (lett == 25) {pass += "Z"; }
                    }
                    length = pass.Length;
                }
                result.Text = pass;
            }

            // Letters and symbols: alea 0..2 gives lowercase, uppercase and symbols a third each;
            // here index 2 means symbols, not digits.
            if (is_letter == 1 && is_num == 0 && is_space == 1)
            {
                while (size != length)
                {
                    alea = rand.Next(3);
                    if (alea == 0)
                    {
                        lett = (rand.Next(26));
                        if (lett == 0) { pass += "a"; }
                        if (lett == 1) { pass += "b"; }
                        if (lett == 2) { pass += "c"; }
                        if (lett == 3) { pass += "d"; }
                        if (lett == 4) { pass += "e"; }
                        if (lett == 5) { pass += "f"; }
                        if (lett == 6) { pass += "g"; }
                        if (lett == 7) { pass += "h"; }
                        if (lett == 8) { pass += "i"; }
                        if (lett == 9) { pass += "j"; }
                        if (lett == 10) {pass += "k"; }
                        if (lett == 11) {pass += "l"; }
                        if (lett == 12) {pass += "m"; }
                        if (lett == 13) {pass += "n"; }
                        if (lett == 14) {pass += "o"; }
                        if (lett == 15) {pass += "p"; }
                        if (lett == 16) {pass += "q"; }
                        if (lett == 17) {pass += "r"; }
                        if (lett == 18) {pass += "s"; }
                        if (lett == 19) {pass += "t"; }
                        if (lett == 20) {pass += "u"; }
                        if (lett == 21) {pass += "v"; }
                        if (lett == 22) {pass += "w"; }
                        if (lett == 23) {pass += "x"; }
                        if (lett == 24) {pass += "y"; }
                        if (lett == 25) {pass += "z"; }
                    }

                    if (alea == 1)
                    {
                        lett = (rand.Next(26));
                        if (lett == 0) { pass += "A"; }
                        if (lett == 1) { pass += "B"; }
                        if (lett == 2) { pass += "C"; }
                        if (lett == 3) { pass += "D"; }
                        if (lett == 4) { pass += "E"; }
                        if (lett == 5) { pass += "F"; }
                        if (lett == 6) { pass += "G"; }
                        if (lett == 7) { pass += "H"; }
                        if (lett == 8) { pass += "I"; }
                        if (lett == 9) { pass += "J"; }
                        if (lett == 10) {pass += "K"; }
                        if (lett == 11) {pass += "L"; }
                        if (lett == 12) {pass += "M"; }
                        if (lett == 13) {pass += "N"; }
                        if (lett == 14) {pass += "O"; }
                        if (lett == 15) {pass += "P"; }
                        if (lett == 16) {pass += "Q"; }
                        if (lett == 17) {pass += "R"; }
                        if (lett == 18) {pass += "S"; }
                        if (lett == 19) {pass += "T"; }
                        if (lett == 20) {pass += "U"; }
                        if (lett == 21) {pass += "V"; }
                        if (lett == 22) {pass += "W"; }
                        if (lett == 23) {pass += "X"; }
                        if (lett == 24) {pass += "Y"; }
                        if (lett == 25) {pass += "Z"; }
                    }

                    if (alea == 2)
                    {
                        lett = rand.Next(30);
                        if (lett == 0) {pass += "@"; }
                        if (lett == 1) {pass += "["; }
                        if (lett == 2) {pass += "]"; }
                        if (lett == 3) {pass += "^"; }
                        if (lett == 4) {pass += "-"; }
                        if (lett == 5) {pass += "!"; }
                        if (lett == 6) {pass += "\""; }
                        if (lett == 7) {pass += "#"; }
                        if (lett == 8) {pass += "$"; }
                        if (lett == 9) {pass += "%"; }
                        if (lett == 10) {pass += "&"; }
                        if (lett == 11) {pass += "'"; }
                        if (lett == 12) {pass += "("; }
                        if (lett == 13) {pass += ")"; }
                        if (lett == 14) {pass += "*"; }
                        if (lett == 15) {pass += "+"; }
                        if (lett == 16) {pass += ","; }
                        if (lett == 17) {pass += "_"; }
                        if (lett == 18) {pass += "."; }
                        if (lett == 19) {pass += "/"; }
                        if (lett == 20) {pass += ":"; }
                        if (lett == 21) {pass += ";"; }
                        if (lett == 22) {pass += "{"; }
                        if (lett == 23) {pass += "}"; }
                        if (lett == 24) {pass += "<"; }
                        if (lett == 25) {pass += ">"; }
                        if (lett == 26) {pass += "="; }
                        if (lett == 27) {pass += "|"; }
                        if (lett == 28) {pass += "~"; }
                        if (lett == 29) {pass += "?"; }
                    }
                    length = pass.Length;
                }
                result.Text = pass;
            }

            // Digits and symbols: alea 0 picks a digit and 1 a symbol, so a given digit has chance
            // 1/20 and a given symbol 1/60 per position.
            if (is_letter == 0 && is_num == 1 && is_space == 1)
            {
                while (size != length)
                {
                    alea = rand.Next(2);
                    if (alea == 0)
                    {
                        lett = rand.Next(10);
                        if (lett == 0) { pass += "0"; }
                        if (lett == 1) { pass += "1"; }
                        if (lett == 2) { pass += "2"; }
                        if (lett == 3) { pass += "3"; }
                        if (lett == 4) { pass += "4"; }
                        if (lett == 5) { pass += "5"; }
                        if (lett == 6) { pass += "6"; }
                        if (lett == 7) { pass += "7"; }
                        if (lett == 8) { pass += "8"; }
                        if (lett == 9) { pass += "9"; }
                    }

                    if (alea == 1)
                    {
                        lett = rand.Next(30);
                        if (lett == 0) {pass += "@"; }
                        if (lett == 1) {pass += "["; }
                        if (lett == 2) {pass += "]"; }
                        if (lett == 3) {pass += "^"; }
                        if (lett == 4) {pass += "-"; }
                        if (lett == 5) {pass += "!"; }
                        if (lett == 6) {pass += "\""; }
                        if (lett == 7) {pass += "#"; }
                        if (lett == 8) {pass += "$"; }
                        if (lett == 9) {pass += "%"; }
                        if (lett == 10) {pass += "&"; }
                        if (lett == 11) {pass += "'"; }
                        if (lett == 12) {pass += "("; }
                        if (lett == 13) {pass += ")"; }
                        if (lett == 14) {pass += "*"; }
                        if (lett == 15) {pass += "+"; }
                        if (lett == 16) {pass += ","; }
                        if (lett == 17) {pass += "_"; }
                        if (lett == 18) {pass += "."; }
                        if (lett == 19) {pass += "/"; }
                        if (lett == 20) {pass += ":"; }
                        if (lett == 21) {pass += ";"; }
                        if (lett == 22) {pass += "{"; }
                        if (lett == 23) {pass += "}"; }
                        if (lett == 24) {pass += "<"; }
                        if (lett == 25) {pass += ">"; }
                        if (lett == 26) {pass += "="; }
                        if (lett == 27) {pass += "|"; }
                        if (lett == 28) {pass += "~"; }
                        if (lett == 29) {pass += "?"; }
                    }
                    length = pass.Length;
                }
                result.Text = pass;
            }

            if (is_letter == 0 && is_num == 1 && is_space == 0)
            {
                while (size != length)
                {
                    // Next(1) always returns 0 without reading random bytes, so every pass goes
                    // straight to the digit draw and each digit has chance 1/10.
                    alea = rand.Next(1);
                    if (alea == 0)
                    {
                        lett = rand.Next(10);
                        if (lett == 0) { pass += "0"; }
                        if (lett == 1) { pass += "1"; }
                        if (lett == 2) { pass += "2"; }
                        if (lett == 3) { pass += "3"; }
                        if (lett == 4) { pass += "4"; }
                        if (lett == 5) { pass += "5"; }
                        if (lett == 6) { pass += "6"; }
                        if (lett == 7) { pass += "7"; }
                        if (lett == 8) { pass += "8"; }
                        if (lett == 9) { pass += "9"; }
                    }
                    length = pass.Length;
                }
                result.Text = pass;
            }

            if (is_letter == 0 && is_num == 0 && is_space == 1)
            {
                while (size != length)
                {
                    // alea is always 0, as in the digits-only block, so every character comes from
                    // the 30-symbol list with chance 1/30 each.
                    alea = rand.Next(1);
                    if (alea == 0)
                    {
                        lett = rand.Next(30);
                        if (lett == 0) {pass += "@"; }
                        if (lett == 1) {pass += "["; }
                        if (lett == 2) {pass += "]"; }
                        if (lett == 3) {pass += "^"; }
                        if (lett == 4) {pass += "-"; }
                        if (lett == 5) {pass += "!"; }
                        if (lett == 6) {pass += "\""; }
                        if (lett == 7) {pass += "#"; }
                        if (lett == 8) {pass += "$"; }
                        if (lett == 9) {pass += "%"; }
                        if (lett == 10) {pass += "&"; }
                        if (lett == 11) {pass += "'"; }
                        if (lett == 12) {pass += "("; }
                        if (lett == 13) {pass += ")"; }
                        if (lett == 14) {pass += "*"; }
                        if (lett == 15) {pass += "+"; }
                        if (lett == 16) {pass += ","; }
                        if (lett == 17) {pass += "_"; }
                        if (lett == 18) {pass += "."; }
                        if (lett == 19) {pass += "/"; }
                        if (lett == 20) {pass += ":"; }
                        if (lett == 21) {pass += ";"; }
                        if (lett == 22) {pass += "{"; }
                        if (lett == 23) {pass += "}"; }
                        if (lett == 24) {pass += "<"; }
                        if (lett == 25) {pass += ">"; }
                        if (lett == 26) {pass += "="; }
                        if (lett == 27) {pass += "|"; }
                        if (lett == 28) {pass += "~"; }
                        if (lett == 29) {pass += "?"; }
                    }
                    length = pass.Length;
                }
                result.Text = pass;
            }

            // No group checked: result gets a fixed French message instead of a password, whatever
            // language is selected, and the copy button will then copy that message.
            if (is_letter == 0 && is_num == 0 && is_space == 0)
            {
                result.Text = "J'ai besoin de caractères pour un mot de passe";
            }
            // Reached after every block, including the no-group case that drew nothing.
            rand.Dispose();
        }

        /// <summary>
        /// Puts the current contents of the result box on the clipboard as plain text, then
        /// relabels the button in the selected language as confirmation. An empty box copies
        /// nothing and leaves the label as it is.
        /// </summary>
        private void copy_Click(object sender, EventArgs e)
        {
            // Clipboard.SetText throws on an empty string.
            if (result.Text == "") { return; }
            System.Windows.Forms.Clipboard.SetText(result.Text, System.Windows.Forms.TextDataFormat.Text);
            // This confirmation caption stays until gen_Click or a language change writes the
            // plain caption back.
            if(lang.Text == "EN") {copy.Text = "Password Copied";}
            if(lang.Text == "FR") {copy.Text = "Mot de passe Copie";}
            if(lang.Text == "ES") {copy.Text = "Contrasena Copiada";}
        }

        /// <summary>
        /// Rewrites the captions of the checkboxes, length label, both buttons and language label
        /// for the chosen code; the two title labels and the window title keep their English text.
        /// Text other than the three codes matches no block and changes nothing.
        /// </summary>
        private void lang_SelectedItemChanged(object sender, EventArgs e)
        {
            if(lang.Text == "EN")
            {
                letter.Text = "Letters (Up and Low)";
                num.Text = "Numbers";
                space.Text = "Special Characters (;<'.?)";
                nbrcartext.Text = "Number of characters";
                gen.Text = "Generate";
                copy.Text = "Copy";
                langtext.Text = "Language";
            }

            if(lang.Text == "FR")
            {
                letter.Text = "Lettres (Maj et Min)";
                num.Text = "Chiffres";
                space.Text = "Caractères Spéciaux(;< '.?)";
                nbrcartext.Text = "Nombre de caractères";
                gen.Text = "Generer";
                copy.Text = "Copier";
                langtext.Text = "Langue";
            }

            if (lang.Text == "ES")
            {
                letter.Text = "Letras (Mayús y Minús)";
                num.Text = "Cifras";
                space.Text = "Caracteres especiales (;<'.?)";
                nbrcartext.Text = "Número de caracteres";
                gen.Text = "Generar";
                copy.Text = "Copiar";
                langtext.Text = "Idioma";
            }
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // disposing is true for an explicit Dispose call, when the component container is
            // released as well; on false only the base class cleans up.
            if (disposing == true)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            // Lets Form release its own handle and child controls after the container.
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PasswordGenerator));
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.num = new System.Windows.Forms.CheckBox();
            this.letter = new System.Windows.Forms.CheckBox();
            this.space = new System.Windows.Forms.CheckBox();
            this.nbrcar = new System.Windows.Forms.NumericUpDown();
            this.gen = new System.Windows.Forms.Button();
            this.result = new System.Windows.Forms.TextBox();
            this.copy = new System.Windows.Forms.Button();
            this.lang = new System.Windows.Forms.DomainUpDown();
            this.nbrcartext = new System.Windows.Forms.Label();
            this.langtext = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.nbrcar)).BeginInit();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Ethnocentric", 27.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(12, 9);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(339, 35);
            this.label1.TabIndex = 0;
            this.label1.Text = "Password";
            this.label1.Click += new System.EventHandler(this.label1_Click);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Ethnocentric", 27.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label2.Location = new System.Drawing.Point(12, 44);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(350, 35);
            this.label2.TabIndex = 1;
            this.label2.Text = "Generator";
            // 
            // num
            // 
            this.num.AutoSize = true;
            this.num.Checked = true;
            this.num.CheckState = System.Windows.Forms.CheckState.Checked;
            this.num.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.num.Location = new System.Drawing.Point(77, 103);
            this.num.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.num.Name = "num";
            this.num.Size = new System.Drawing.Size(81, 20);
            this.num.TabIndex = 2;
            this.num.Text = "Numbers";
            this.num.UseVisualStyleBackColor = true;
            this.num.CheckedChanged += new System.EventHandler(this.checkBox1_CheckedChanged);
            // 
            // letter
            // 
            this.letter.AutoSize = true;
            this.letter.Checked = true;
            this.letter.CheckState = System.Windows.Forms.CheckState.Checked;
            this.letter.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.letter.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.letter.Location = new System.Drawing.Point(77, 83);
            this.letter.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.letter.Name = "letter";
            this.letter.Size = new System.Drawing.Size(148, 20);
            this.letter.TabIndex = 3;
            this.letter.Text = "Letters (Up and Low)";
            this.letter.UseVisualStyleBackColor = true;
            // 
            // space
            // 
            this.space.AutoSize = true;
            this.space.Checked = true;
            this.space.CheckState = System.Windows.Forms.CheckState.Checked;
            this.space.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.space.Location = new System.Drawing.Point(77, 127);
            this.space.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.space.Name = "space";
            this.space.Size = new System.Drawing.Size(174, 20);
            this.space.TabIndex = 4;
            this.space.Text = "Special Characters (;<\'.?)";
            this.space.UseVisualStyleBackColor = true;
            // 
            // nbrcar
            // 
            this.nbrcar.Location = new System.Drawing.Point(77, 155);
            this.nbrcar.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.nbrcar.Maximum = new decimal(new int[] {
            250,
            0,
            0,
            0});
            this.nbrcar.Minimum = new decimal(new int[] {
            6,
            0,
            0,
            0});
            this.nbrcar.Name = "nbrcar";
            this.nbrcar.Size = new System.Drawing.Size(52, 20);
            this.nbrcar.TabIndex = 5;
            this.nbrcar.Value = new decimal(new int[] {
            12,
            0,
            0,
            0});
            // 
            // gen
            // 
            this.gen.Font = new System.Drawing.Font("Ethnocentric", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.gen.Location = new System.Drawing.Point(77, 187);
            this.gen.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.gen.Name = "gen";
            this.gen.Size = new System.Drawing.Size(201, 38);
            this.gen.TabIndex = 6;
            this.gen.Text = "Generate";
            this.gen.UseVisualStyleBackColor = true;
            this.gen.Click += new System.EventHandler(this.gen_Click);
            // 
            // result
            // 
            this.result.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.result.Location = new System.Drawing.Point(18, 233);
            this.result.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.result.Multiline = true;
            this.result.Name = "result";
            this.result.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.result.Size = new System.Drawing.Size(333, 45);
            this.result.TabIndex = 7;
            this.result.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // copy
            // 
            this.copy.Font = new System.Drawing.Font("Ethnocentric", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.copy.Location = new System.Drawing.Point(18, 286);
            this.copy.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.copy.Name = "copy";
            this.copy.Size = new System.Drawing.Size(333, 30);
            this.copy.TabIndex = 8;
            this.copy.Text = "Copy";
            this.copy.UseVisualStyleBackColor = true;
            this.copy.Click += new System.EventHandler(this.copy_Click);
            // 
            // lang
            // 
            this.lang.Items.Add("EN");
            this.lang.Items.Add("FR");
            this.lang.Items.Add("ES");
            this.lang.Location = new System.Drawing.Point(285, 95);
            this.lang.Name = "lang";
            this.lang.Size = new System.Drawing.Size(51, 20);
            this.lang.TabIndex = 0;
            this.lang.Text = "EN";
            this.lang.SelectedItemChanged += new System.EventHandler(this.lang_SelectedItemChanged);
            // 
            // nbrcartext
            // 
            this.nbrcartext.AutoSize = true;
            this.nbrcartext.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.nbrcartext.Location = new System.Drawing.Point(135, 159);
            this.nbrcartext.Name = "nbrcartext";
            this.nbrcartext.Size = new System.Drawing.Size(135, 16);
            this.nbrcartext.TabIndex = 9;
            this.nbrcartext.Text = "Number of characters";
            // 
            // langtext
            // 
            this.langtext.AutoSize = true;
            this.langtext.Location = new System.Drawing.Point(281, 79);
            this.langtext.Name = "langtext";
            this.langtext.Size = new System.Drawing.Size(55, 13);
            this.langtext.TabIndex = 10;
            this.langtext.Text = "Language";
            // 
            // PasswordGenerator
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(367, 335);
            this.Controls.Add(this.langtext);
            this.Controls.Add(this.nbrcartext);
            this.Controls.Add(this.lang);
            this.Controls.Add(this.copy);
            this.Controls.Add(this.result);
            this.Controls.Add(this.gen);
            this.Controls.Add(this.nbrcar);
            this.Controls.Add(this.space);
            this.Controls.Add(this.letter);
            this.Controls.Add(this.num);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Name = "PasswordGenerator";
            this.Text = "Password Generator";
            ((System.ComponentModel.ISupportInitialize)(this.nbrcar)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
    }
}
