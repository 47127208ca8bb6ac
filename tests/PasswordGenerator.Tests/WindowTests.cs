/*
 * Creates one password window per test, shows it, and drives it only through its named controls.
 * Checkboxes choose the character groups, a numeric box sets the length, buttons generate and
 * copy, and a domain up-down picks the language. Find looks controls up by name across nested
 * containers, and Tick sets the three group checkboxes together. Each test reads back the result
 * textbox, the clipboard or control captions to check the generated passwords, the message for an
 * empty selection, copying and relabelling per language. xUnit builds a new instance for every
 * test, so the constructor and Dispose bracket each test with its own window.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace PasswordGenerator.Tests
{
    // Drives the window through its own controls, found by name. Needs a display (xvfb-run -a).
    public class WindowTests : IDisposable
    {
        const string Letters = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ";
        const string Numbers = "0123456789";
        const string Specials = "@[]^-!\"#$%&'()*+,_./:;{}<>=|~?";

        readonly passwordgenerator.PasswordGenerator form = new passwordgenerator.PasswordGenerator();

        public WindowTests() { form.Show(); }

        public void Dispose() { form.Close(); form.Dispose(); }

        /// <summary>
        /// Searches all nested child controls. Single fails the test if the name matches no control
        /// or more than one, and the cast fails on a different control type.
        /// </summary>
        T Find<T>(string name) where T : Control => (T) form.Controls.Find(name, true).Single();

        void Tick(bool letters, bool numbers, bool specials)
        {
            Find<CheckBox>("letter").Checked = letters;
            Find<CheckBox>("num").Checked = numbers;
            // The checkbox named "space" toggles the special-character group.
            Find<CheckBox>("space").Checked = specials;
        }

        [Theory]
        [InlineData(true, true, true, 250)]
        [InlineData(true, true, false, 120)]
        [InlineData(true, false, true, 200)]
        [InlineData(true, false, false, 150)]
        [InlineData(false, true, true, 180)]
        [InlineData(false, true, false, 6)]
        [InlineData(false, false, true, 99)]
        public void GenerateFillsResultWithChosenLengthFromTickedGroupsOnly(bool letters, bool numbers, bool specials, int length)
        {
            Tick(letters, numbers, specials);
            Find<NumericUpDown>("nbrcar").Value = length;
            Find<Button>("gen").PerformClick();

            string password = Find<TextBox>("result").Text;
            Assert.Equal(length, password.Length);
            // Builds the union of the ticked groups. For example, with letters and specials
            // ticked, the password may use the 52 letters plus every character in Specials.
            string allowed = (letters ? Letters : "") + (numbers ? Numbers : "") + (specials ? Specials : "");
            Assert.All(password, c => Assert.Contains(c, allowed));
            // Every ticked group is drawn from.
            if (letters) Assert.Contains(password, c => Letters.IndexOf(c) >= 0);
            if (numbers) Assert.Contains(password, c => Numbers.IndexOf(c) >= 0);
            if (specials) Assert.Contains(password, c => Specials.IndexOf(c) >= 0);
        }

        [Fact]
        public void NothingTickedShowsTheFixedMessage()
        {
            Tick(false, false, false);
            Find<Button>("gen").PerformClick();

            Assert.Equal("J'ai besoin de caractères pour un mot de passe", Find<TextBox>("result").Text);
        }

        [Theory]
        [InlineData("EN", "Password Copied", "Copy")]
        [InlineData("FR", "Mot de passe Copie", "Copier")]
        [InlineData("ES", "Contrasena Copiada", "Copiar")]
        public void CopyPutsPasswordOnClipboardAndRelabelsButton(string language, string copied, string plain)
        {
            // Selecting the language first fixes which captions the copy button should show after
            // copying and after the next generation.
            Find<DomainUpDown>("lang").SelectedItem = language;
            var copy = Find<Button>("copy");
            Find<Button>("gen").PerformClick();
            copy.PerformClick();

            Assert.Equal(Find<TextBox>("result").Text, Clipboard.GetText());
            Assert.Equal(copied, copy.Text);

            // A new password puts the button back to its plain label.
            Find<Button>("gen").PerformClick();
            Assert.Equal(plain, copy.Text);
        }

        [Fact]
        public void CopyWithAnEmptyResultLeavesClipboardAndLabelAlone()
        {
            // Seeds the clipboard so that an untouched clipboard can be told apart from one
            // overwritten with the empty result.
            Clipboard.SetText("before");
            var copy = Find<Button>("copy");
            copy.PerformClick();

            Assert.Equal("before", Clipboard.GetText());
            // A fresh window is expected to start in English with nothing generated yet.
            Assert.Equal("Copy", copy.Text);
        }

        [Fact]
        public void LanguageRelabelsTheControls()
        {
            var lang = Find<DomainUpDown>("lang");
            // Joins the captions of seven named controls with | so that each language is checked
            // in one comparison.
            string Labels() => string.Join("|", new[] { "letter", "num", "space", "nbrcartext", "gen", "copy", "langtext" }.Select(n => Find<Control>(n).Text));

            lang.SelectedItem = "FR";
            Assert.Equal("Lettres (Maj et Min)|Chiffres|Caractères Spéciaux(;< '.?)|Nombre de caractères|Generer|Copier|Langue", Labels());
            lang.SelectedItem = "ES";
            Assert.Equal("Letras (Mayús y Minús)|Cifras|Caracteres especiales (;<'.?)|Número de caracteres|Generar|Copiar|Idioma", Labels());
            lang.SelectedItem = "EN";
            Assert.Equal("Letters (Up and Low)|Numbers|Special Characters (;<'.?)|Number of characters|Generate|Copy|Language", Labels());
        }
    }
}
