/*
 * Runs the built console executable under mono as a child process with piped standard input, then
 * checks its captured output, error text and exit code. Each test calls Run with one input. It
 * then reads the password from the single line prefixed "Generated Password: " through
 * PasswordLine, or it checks the error stream.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text;
using Xunit;

namespace PasswordGenerator.Tests
{
    public class ConsoleGeneratorTests
    {
        const string Chars = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789!@#$%^&*()_+=-";

        // Starts the built program under mono as a user would, with its input piped.
        static (string Output, string Error, int ExitCode) Run(string input)
        {
            var start = new ProcessStartInfo("mono", "\"" + Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PasswordGeneratorApp.exe") + "\"")
            {
                UseShellExecute = false,
                RedirectStandardInput = true,
                RedirectStandardOutput = true,
                RedirectStandardError = true,
                StandardOutputEncoding = Encoding.UTF8,
            };
            using (var process = Process.Start(start))
            {
                process.StandardInput.Write(input);
                // Closing standard input gives the program end of input, so a read past the piped
                // text returns instead of waiting.
                process.StandardInput.Close();
                // Standard error is drained asynchronously while standard output is read to its
                // end, so a child that fills the error pipe cannot stall the synchronous read.
                var error = process.StandardError.ReadToEndAsync();
                string output = process.StandardOutput.ReadToEnd();
                process.WaitForExit();
                return (output, error.Result, process.ExitCode);
            }
        }

        /// <summary>
        /// Single fails unless exactly one output line carries the prefix, and the carriage return
        /// is trimmed so CRLF line endings never reach the password.
        /// </summary>
        static string PasswordLine(string output) =>
            output.Split('\n').Single(l => l.StartsWith("Generated Password: ")).TrimEnd('\r').Substring("Generated Password: ".Length);

        [Fact]
        public void TypedLengthGivesPasswordOfThatLengthFromTheCharacterSet()
        {
            var run = Run("20\n");

            Assert.Equal(0, run.ExitCode);
            Assert.Contains("Enter the desired password length: ", run.Output);
            string password = PasswordLine(run.Output);
            Assert.Equal(20, password.Length);
            Assert.All(password, c => Assert.Contains(c, Chars));
        }

        [Fact]
        public void EndOfInputGivesEmptyPassword()
        {
            var run = Run("");

            Assert.Equal(0, run.ExitCode);
            Assert.Equal("", PasswordLine(run.Output));
        }

        [Fact]
        public void NonNumericInputEndsInFormatException()
        {
            var run = Run("twenty\n");

            // A non-numeric line is expected to end the process with an unhandled FormatException
            // on standard error, before any password line is printed.
            Assert.NotEqual(0, run.ExitCode);
            Assert.Contains("System.FormatException", run.Error);
            Assert.DoesNotContain("Generated Password: ", run.Output);
        }
    }
}
