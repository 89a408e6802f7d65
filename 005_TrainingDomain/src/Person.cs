/*
 * Models a person with a birthdate and salary, and lets an editor reach its fields by an integer
 * index cast to Fields. GetLabelFieldToEdit gives a label and GetValueFieldToEdit gives the
 * current text for an index. RefreshValue parses edited text back into the property, so all three
 * methods rely on the same index mapping. RefreshAllValues copies another person's data into this
 * instance.
 */
using System;

namespace Training.Domain
{
    /// <summary>
    /// Member order matters because the edit methods cast an int to this enum: 0 is Vat, 1 is Name,
    /// and so on up to 4 for Salary.
    /// </summary>
    public enum Fields
    {
        Vat,
        Name,
        Surname,
        Birthdate,
        Salary
    }

    public class Person : Entity
    {
        public string Vat { get; set; }
        public string Name { get; set; }
        public string Surname { get; set; }
        public DateTime Birthdate { get; set; }
        public decimal Salary { get; set; }
        /// <summary>
        /// Gives a fractional age by dividing total days by 365 with no leap-day correction; for
        /// example, 730.5 days gives about 2.0014.
        /// </summary>
        public decimal Age()
        {
            var timespanDays = (DateTime.Now - Birthdate).TotalDays;
            return Convert.ToDecimal(timespanDays / 365);
        }

        /// <summary>
        /// Vat (index 0) falls to the default case, so only indexes 1 to 4 return a value, and any
        /// other index throws ApplicationException.
        /// </summary>
        public string GetValueFieldToEdit(int fieldIndex)
        {
            switch ((Fields)fieldIndex)
            {
                case Fields.Name:
                    return Name;
                case Fields.Surname:
                    return Surname;
                case Fields.Birthdate:
                    // The current culture's short date, which RefreshValue parses back.
                    return Birthdate.ToShortDateString();
                case Fields.Salary:
                    return Salary.ToString();
                default:
                    throw new ApplicationException();
            }
        }

        public string GetLabelFieldToEdit(int fieldIndex)
        {
            switch ((Fields)fieldIndex)
            {
                case Fields.Name:
                    return "Name";
                case Fields.Surname:
                    return "Surname";
                case Fields.Birthdate:
                    return "BirthDate";
                case Fields.Salary:
                    return "Salary";
                default:
                    throw new ApplicationException();
            }
        }

        /// <summary>
        /// Both parsers use the current culture, which matches the strings GetValueFieldToEdit
        /// produces. Unparseable text throws before the property is assigned.
        /// </summary>
        public void RefreshValue(int fieldIndex, string newValue)
        {
            switch ((Fields)fieldIndex)
            {
                case Fields.Name:
                    this.Name = newValue;
                    break;
                case Fields.Surname:
                    this.Surname = newValue;
                    break;
                case Fields.Birthdate:
                    this.Birthdate = System.DateTime.Parse(newValue);
                    break;
                case Fields.Salary:
                    this.Salary = decimal.Parse(newValue);
                    break;
                default:
                    throw new ApplicationException();
            }
        }

        /// <summary>
        /// Copies every data property except Id, so this instance keeps its own identity.
        /// </summary>
        public void RefreshAllValues(Person person)
        {
            this.Vat = person.Vat;
            this.Name = person.Name;
            this.Salary = person.Salary;
            this.Surname = person.Surname;
            this.Birthdate = person.Birthdate;
        }

        public Person()
        {
        }
    }
}
