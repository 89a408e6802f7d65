/*
 * Company data (VAT, name, address, profits) keyed by the Guid Id inherited from Entity.
 */
namespace Training.Domain
{
    public class Company : Entity
    {
        public string Vat { get; set; }
        public string Name { get; set; }
        public string Address { get; set; }
        public decimal Profits { get; set; }
        public Company()
        {
        }
    }
}
