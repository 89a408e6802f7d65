/*
 * Console readers that loop on Console.ReadLine until the text parses as a decimal, int or
 * DateTime. They print the given message after each failed attempt and return the first value that
 * parses. The parses follow the current culture, so which separators and date orders succeed
 * depends on the machine's settings.
 */
using System;

namespace Training.Presentation
{
    public static class Validation
    {
        public static decimal ValidateReadLineDecimal(
            string message = "CAST ERROR, Enter correct Decimal Value (110001.44)")
        {
            // The -1 is never returned: TryParse always assigns value, and the loop exits only
            // after a success.
            decimal value = -1;
            while (!Decimal.TryParse(Console.ReadLine(), out value))
            {
                Console.WriteLine(message);
            }

            return value;
        }

        public static int ValidateReadLineInteger(string message = "CAST ERROR, Enter correct Integer Value")
        {
            var value = -1;
            while (!int.TryParse(Console.ReadLine(), out value))
            {
                Console.WriteLine(message);
            }

            return value;
        }

        public static DateTime ValidateReadLineDateTime(
            string message = "CAST ERROR, Enter correct Datetime Value (dd/mm/yyyy)")
        {
            var value = new DateTime();
            while (!DateTime.TryParse(Console.ReadLine(), out value))
            {
                Console.WriteLine(message);
            }

            return value;
        }
    }
}
