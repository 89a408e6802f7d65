/*
 * A parameterless ApplicationException subclass that differs from ItemNotFoundException only by
 * its type.
 */
using System;

namespace Training.Domain.Exception
{
    public class PersonNotFoundException : ApplicationException
    {
        public PersonNotFoundException()
        {
        }
    }
}
