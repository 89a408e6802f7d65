/*
 * Drives the console program end to end. Each test feeds typed lines to Main through a replaced
 * Console.In and captures Console.Out, then checks the printed text or reads the stored persons
 * back through PersonAppService. The constructor points the Person.CsvData setting at a fresh copy
 * of Persons.csv, which Dispose deletes, so each test starts from the two shipped persons.
 * Console, the current culture and that setting are shared by the whole process, so the assembly
 * attribute runs the tests one at a time.
 */
using System;
using System.Configuration;
using System.Globalization;
using System.IO;
using System.Linq;
using Training.Application.Services;
using Training.Data.Repositories;
using Training.Domain;
using Training.Domain.Exception;
using Training.Presentation;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Training.Presentation.Tests
{
    /// <summary>Runs the program's Main on typed lines, against a temp copy of the shipped Persons.csv.</summary>
    public class ConsoleTests : IDisposable
    {
        private readonly string data = Path.GetTempFileName();

        public ConsoleTests()
        {
            // The invariant culture makes typed values such as 1990-03-15 and 1500.50 parse, and
            // dates show, the same way on every machine.
            CultureInfo.CurrentCulture = CultureInfo.InvariantCulture;
            // Overwriting is needed because GetTempFileName has already created an empty file at
            // that path.
            File.Copy(Path.Combine(AppContext.BaseDirectory, "Persons.csv"), data, true);
            ConfigurationManager.AppSettings["Person.CsvData"] = data;
        }

        public void Dispose()
        {
            File.Delete(data);
        }

        // Running out of typed lines throws instead of letting the readers loop on null.
        private class Typed : StringReader
        {
            public Typed(string s) : base(s) { }
            public override string ReadLine() { return base.ReadLine() ?? throw new EndOfStreamException(); }
        }

        private static string Run(params string[] lines)
        {
            var output = new StringWriter();
            // The lines are joined with \n so that each ReadLine returns one answer. A test whose
            // answers run out before the final 0 fails on EndOfStreamException instead of hanging.
            Console.SetIn(new Typed(string.Join("\n", lines)));
            Console.SetOut(output);
            // Main gets an empty argument array, and any exception it throws reaches the test
            // wrapped in TargetInvocationException.
            typeof(Program).Assembly.EntryPoint.Invoke(null, new object[] { new string[0] });
            return output.ToString();
        }

        private static Person Stored(string vat)
        {
            // Single also fails the test when the VAT is missing or is stored twice.
            return new PersonAppService().GetAll().Single(p => p.Vat == vat);
        }

        [Fact]
        public void ListShowsTheShippedPersons()
        {
            var output = Run("1", "1", "2", "0");
            Assert.Contains("0- 123456789, Ana Silva,", output);
            Assert.Contains("1- 987654321, John Smith,", output);
        }

        [Fact]
        public void CreateTwoPersonsGivesEachItsOwnId()
        {
            Run("2", "111", "Eva", "Lopes", "1990-03-15", "1500.50",
                "2", "222", "Rui", "Costa", "1970-01-31", "900", "0");
            var created = new[] { Stored("111"), Stored("222") };
            Assert.Equal(4, new PersonAppService().GetAll().Count());
            Assert.Equal(new DateTime(1990, 3, 15), created[0].Birthdate);
            Assert.Equal(1500.50m, created[0].Salary);
            // Both Ids come from Guid.NewGuid in PersonAppService.Save, so they are set and
            // distinct.
            Assert.NotEqual(Guid.Empty, created[0].Id);
            Assert.NotEqual(created[0].Id, created[1].Id);
        }

        [Theory]
        [InlineData("1", "Maria", "Maria")]
        [InlineData("3", "1991-01-02", "01/02/1991")]
        [InlineData("4", "2500.75", "2500.75")]
        public void EditFieldReplacesTheRecord(string field, string typed, string stored)
        {
            var id = Stored("123456789").Id;
            Run("1", "1", "0", field, typed, "0");
            Assert.Equal(2, new PersonAppService().GetAll().Count());
            Assert.Equal(id, Stored("123456789").Id);
            // Under the invariant culture, field 3 typed as 1991-01-02 reads back as 01/02/1991,
            // while the name and the salary read back exactly as typed.
            Assert.Equal(stored, Stored("123456789").GetValueFieldToEdit(int.Parse(field)));
        }

        [Fact]
        public void RemoveDeletesThePerson()
        {
            Run("1", "1", "1", "9", "0");
            Assert.Equal("123456789", new PersonAppService().GetAll().Single().Vat);
        }

        [Fact]
        public void RebootShowsTheStartMenuAgain()
        {
            var output = Run("1", "9", "0");
            // Split gives one more piece than there are matches, so 2 means the start menu was
            // printed twice.
            Assert.Equal(2, output.Split("2- Create Person").Length - 1);
        }

        [Fact]
        public void ExitEndsWithoutTouchingTheData()
        {
            var before = File.ReadAllText(data);
            var output = Run("0");
            Assert.Contains("0- Exit", output);
            Assert.Equal(before, File.ReadAllText(data));
        }

        [Fact]
        public void UndefinedNumbersAreAskedAgain()
        {
            var output = Run("3", "1", "5", "1", "7", "2", "0");
            Assert.Equal(2, output.Split("Enter right menu idetifier").Length - 1);
            Assert.Contains("Enter an existing item", output);
        }

        [Fact]
        public void UnparsedInputIsAskedAgain()
        {
            // Each bad value (x, someday, lots) is refused with its CAST ERROR and asked for
            // again, and the valid value typed next is the one stored.
            var output = Run("x", "2", "333", "Ines", "Reis", "someday", "1980-05-05", "lots", "700", "0");
            Assert.Contains("CAST ERROR, Enter correct Integer Value", output);
            Assert.Contains("CAST ERROR, Enter correct Datetime Value", output);
            Assert.Contains("CAST ERROR, Enter correct Decimal Value", output);
            Assert.Equal(700m, Stored("333").Salary);
        }

        [Fact]
        public void RemoveOfUnknownIdThrows()
        {
            Assert.Throws<ItemNotFoundException>(() => new PersonCsvRepository().Remove(Guid.NewGuid()));
            Assert.Throws<ItemNotFoundException>(() => new PersonCsvRepository().Remove("000"));
        }
    }
}
