/*
 * Three console menus print their choices and return the user's pick as an enum value. Each reads
 * the number through Validation.ValidateReadLineInteger, so only whole numbers reach
 * CheckIfItemExists. The enum numbers are the digits the user types, so the printed labels and the
 * enum values must stay in step.
 */
using System;

namespace Training.Presentation
{
    /// <summary>
    /// Each menu prints its options, then waits in CheckIfItemExists until the typed number is a
    /// value of the matching enum. Callers can therefore cast the result without checking it again.
    /// </summary>
    public static class Menu
    {

        /// <summary>
        /// Typing 1, 2 or 0 returns ListPersons, CreatePerson or Exit. Any other number is asked
        /// for again.
        /// </summary>
        public static StartMenuEnum StartMenu()
        {
            Console.WriteLine($"Choose an option:");
            Console.WriteLine($"1- List Persons");
            Console.WriteLine($"2- Create Person");
            Console.WriteLine($"0- Exit");

            return (StartMenuEnum)CheckIfItemExists(typeof(StartMenuEnum),
                Validation.ValidateReadLineInteger());
        }

        /// <summary>
        /// Only 1 and 9 are printed, yet 0 is also a defined value, so typing 0 returns Exit.
        /// </summary>
        public static ListMenuEnum ListPersonsMenu()
        {
            Console.WriteLine($"Choose an option:");
            Console.WriteLine($"1- List All Persons");
            Console.WriteLine($"9- Reboot Application");

            return (ListMenuEnum)CheckIfItemExists(typeof(ListMenuEnum),
                    Validation.ValidateReadLineInteger());
        }

        /// <summary>
        /// The row digits 1 to 4 equal the EditItemMenu values, which Screen.ShowItem passes on as
        /// the field index.
        /// </summary>
        public static EditItemMenu EditItemMenu(Domain.Person person)
        {
            Console.WriteLine($"VAT: {person.Vat}");
            Console.WriteLine($"1- Name: {person.Name}");
            Console.WriteLine($"2- Surname: {person.Surname}");
            Console.WriteLine($"3- Date Of Birth: {person.Birthdate}");
            Console.WriteLine($"4- Salary: {person.Salary}");
            Console.WriteLine();
            Console.WriteLine($"9- Remove");
            Console.WriteLine($"0- Exit");
            Console.WriteLine($"Select a row to make actions. Write Number and push Enter Key");

            return (EditItemMenu)CheckIfItemExists(typeof(EditItemMenu),
                    Validation.ValidateReadLineInteger());
        }

        /// <summary>
        /// Calls itself with a fresh reading until the number is defined in the given enum. For
        /// StartMenuEnum, typing 5 prompts again, and typing 2 then returns 2.
        /// </summary>
        private static int CheckIfItemExists(Type typeOfMenu, int itemId)
        {
            if (!Enum.IsDefined(typeOfMenu, itemId))
            {
                Console.WriteLine("Enter right menu idetifier");
                return CheckIfItemExists(typeOfMenu,
                    Validation.ValidateReadLineInteger());
            }

            return itemId;
        }
    }

    public enum StartMenuEnum
    {
        ListPersons = 1,
        CreatePerson = 2,
        Exit = 0
    }

    public enum ListMenuEnum
    {
        AllPersons = 1,
        RebootApplication = 9,
        Exit = 0
    }

    public enum EditItemMenu
    {
        EditName = 1,
        EditSurname = 2,
        EditDateOfBirth = 3,
        EditSalary = 4,
        RemoveItem = 9,
        Exit = 0
    }
}
