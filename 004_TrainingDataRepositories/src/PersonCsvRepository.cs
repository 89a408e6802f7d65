/*
 * Persists Person records as semicolon-separated lines in the order Id, Vat, Name, Surname,
 * Birthdate, Salary, and removes a person by VAT through the base Id-based removal.
 */
using System;
using System.Linq;
using Training.Domain;
using Training.Domain.Exception;
using Training.Domain.Repositories;

namespace Training.Data.Repositories
{
    public class PersonCsvRepository : GenericCsvRepository<Person>, IPersonRepository
    {
        public void Remove(string vat)
        {
            // The file is read here and again inside Remove(Guid); duplicate VAT values make
            // SingleOrDefault throw.
            var person = GetAll().SingleOrDefault(p => p.Vat == vat);
            if (person == null) throw new ItemNotFoundException();
            Remove(person.Id);
        }

        protected override String GetString(Person person)
        {
            // Birthdate and Salary are formatted with the current culture, which the Parse calls
            // in GetEntity also use, so reading back relies on the same culture.
            return String.Format("{0};{1};{2};{3};{4};{5}", person.Id, person.Vat, person.Name, person.Surname,
                person.Birthdate, person.Salary);
        }

        protected override Person GetEntity(string line)
        {
            var parts = line.Split(new[] {';'});
            var person = new Person();
            person.Id = new Guid(parts.ElementAt(0));
            person.Vat = parts.ElementAt(1);
            person.Name = parts.ElementAt(2);
            person.Surname = parts.ElementAt(3);
            person.Birthdate = DateTime.Parse(parts.ElementAt(4));
            person.Salary = Decimal.Parse(parts.ElementAt(5));
            return person;
        }
    }
}
