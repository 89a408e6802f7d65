/*
 * Checks Person's edit-by-index members. Indexes 0, 5 and 9 make the label, value and refresh
 * calls throw ApplicationException and leave Vat unchanged. Text that fails to parse for the
 * birthdate (3) or the salary (4) throws FormatException and keeps the old value. A birthdate
 * shown under en-US parses back to the same date.
 */
using System;
using System.Globalization;
using Training.Domain;
using Xunit;

namespace Training.Presentation.Tests
{
    public class PersonTests
    {
        [Theory]
        [InlineData(0)]
        [InlineData(5)]
        [InlineData(9)]
        public void VatAndOutOfRangeIndexesThrow(int index)
        {
            var person = new Person { Vat = "1", Name = "Ana" };
            Assert.Throws<ApplicationException>(() => person.GetLabelFieldToEdit(index));
            Assert.Throws<ApplicationException>(() => person.GetValueFieldToEdit(index));
            Assert.Throws<ApplicationException>(() => person.RefreshValue(index, "2"));
            Assert.Equal("1", person.Vat);
        }

        [Theory]
        [InlineData(3)]
        [InlineData(4)]
        public void ParseFailureThrowsAndKeepsTheValue(int index)
        {
            var person = new Person { Birthdate = new DateTime(1980, 1, 1), Salary = 10m };
            Assert.Throws<FormatException>(() => person.RefreshValue(index, "abc"));
            Assert.Equal(new DateTime(1980, 1, 1), person.Birthdate);
            Assert.Equal(10m, person.Salary);
        }

        [Fact]
        public void ShownBirthdateReadsBackInAMonthFirstCulture()
        {
            // In en-US the date 13 January 1991 is shown month first, so the round trip only works
            // if parsing also reads the month first.
            CultureInfo.CurrentCulture = new CultureInfo("en-US");
            var person = new Person { Birthdate = new DateTime(1991, 1, 13) };
            person.RefreshValue(3, person.GetValueFieldToEdit(3));
            Assert.Equal(new DateTime(1991, 1, 13), person.Birthdate);
        }
    }
}
