/*
 * Outcome of a ticket request: a success flag plus Ticket and WebTicket strings.
 */
namespace JalroNex
{
    public class TicketEntity
    {
        public bool success { get; set; }
        public string Ticket { get; set; }
        public string WebTicket { get; set; }
    }
}
