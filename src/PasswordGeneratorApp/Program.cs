/*
 * Reads a length from the console, then builds a password of that many characters drawn uniformly
 * from a fixed 76-character set using a cryptographic random generator. Main shows a banner and
 * short pauses around the call to GeneratePassword, and prints the result.
 */
using System;
using System.Security.Cryptography;
using System.Text;
using System.Threading.Tasks;

namespace PasswordGeneratorApp
{
    class Program
    {
        static async Task Main(string[] args)
        {
            Console.Title = "Cryptic: Password Generator";
            Console.ForegroundColor = ConsoleColor.DarkBlue;
            Console.WriteLine("░█████╗░██████╗░██╗░░░██╗██████╗░████████╗██╗░█████╗░");
            Console.WriteLine("██╔══██╗██╔══██╗╚██╗░██╔╝██╔══██╗╚══██╔══╝██║██╔══██╗");
            Console.WriteLine("██║░░╚═╝██████╔╝░╚████╔╝░██████╔╝░░░██║░░░██║██║░░╚═╝");
            Console.WriteLine("██║░░██╗██╔══██╗░░╚██╔╝░░██╔═══╝░░░░██║░░░██║██║░░██╗");
            Console.WriteLine("╚█████╔╝██║░░██║░░░██║░░░██║░░░░░░░░██║░░░██║╚█████╔╝");
            Console.WriteLine("░╚════╝░╚═╝░░╚═╝░░░╚═╝░░░╚═╝░░░░░░░░╚═╝░░░╚═╝░╚════╝░");

            await Task.Delay(300);
            Console.WriteLine();

            Console.Write("Enter the desired password length: ");
            // Non-numeric text throws a FormatException; zero or a negative number produces an
            // empty password.
            int passwordLength = Convert.ToInt32(Console.ReadLine());

            string generatedPassword = GeneratePassword(passwordLength);

            Console.WriteLine("One Moment Please!");
            await Task.Delay(400);
            Console.WriteLine();
            Console.WriteLine("Generated Password: " + generatedPassword);

            Console.ReadKey();
        }

        static string GeneratePassword(int length)
        {
            const string chars = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789!@#$%^&*()_+=-";
            StringBuilder res = new StringBuilder();
            using (RandomNumberGenerator rnd = RandomNumberGenerator.Create())
            {
                byte[] buffer = new byte[1];
                // With 76 characters, 256 % 76 = 28, so limit is 228 = 3 × 76 and every character
                // maps to exactly three byte values.
                int limit = 256 - (256 % chars.Length);

                // The post-decrement makes the loop run exactly length times, e.g. three passes
                // for 3.
                while (0 < length--)
                {
                    do
                    {
                        rnd.GetBytes(buffer);
                    }
                    while (buffer[0] >= limit);

                    int index = buffer[0] % chars.Length;
                    res.Append(chars[index]);
                }
            }

            return res.ToString();
        }
    }
}
