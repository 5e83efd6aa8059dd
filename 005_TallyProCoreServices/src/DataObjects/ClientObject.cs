/*
 * Holds one client's title, status byte, postal and contact details, accounts codes and two
 * time-entry flags as plain settable properties with no logic of its own.
 */
using System.ComponentModel.DataAnnotations.Schema;

namespace TallyProCore.DataObjects
{
    /// <summary>A client (SalesLedger row) as ClientService reads it and the web API returns it.</summary>
    public class ClientObject
    {
        public string Title { get; set; }
        public byte Status { get; set; }
        public string Address1 { get; set; }
        public string Address2 { get; set; }
        public string Address3 { get; set; }
        public string PostTown { get; set; }
        public string County { get; set; }
        public string PostCode { get; set; }
        public string Country { get; set; }
        public string Telephone { get; set; }
        public string Fax { get; set; }
        public string Email { get; set; }
        /// <summary>
        /// The Column attribute gives the stored column names Accounts_SalesCode and
        /// Accounts_Nominal, which differ from these property names by their underscore.
        /// </summary>
        [Column("Accounts_SalesCode")]
        public string AccountsSalesCode { get; set; }
        [Column("Accounts_Nominal")]
        public string AccountsNominalCode { get; set; }
        public bool PreventNonChargeableTime { get; set; }
        public bool PreventChargeableTime { get; set; }
    }
}
