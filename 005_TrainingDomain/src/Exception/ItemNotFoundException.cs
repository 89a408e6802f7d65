/*
 * A parameterless ApplicationException subclass that catch blocks can single out by its type.
 */
using System;

namespace Training.Domain.Exception
{
    public class ItemNotFoundException : ApplicationException
    {
        public ItemNotFoundException()
        {
        }
    }
}
