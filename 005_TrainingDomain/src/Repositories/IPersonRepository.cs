/*
 * Mirrors IGenericRepository for Person, except that Remove takes a VAT string instead of a Guid.
 */
using System.Collections.Generic;
using Training.Domain;

namespace Training.Domain.Repositories
{
    public interface IPersonRepository
    {
        IEnumerable<Person> GetAll();

        Person Save(Person person);

        void Remove(string vat);
    }
}
