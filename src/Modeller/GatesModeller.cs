/*
 * Plain holder for a gate's number, name and active flag, all as strings.
 */
using System.Data.SqlClient;
using System.IO.Ports;
namespace OBDAREN.Modeller
{
    class GatesModeller
    {
        public string gate_no { get; set; }
        public string gate_name { get; set; }
        public string is_active { get; set; }
    }
}
