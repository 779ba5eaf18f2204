/*
 * Keeps the association between a shop (remote) id and the company database's (local) id of each kind of
 * imported record in table dbo.AssociationKey (Entity, LocalKey, RemoteKey).
 */
using System;
using System.Data.SqlClient;

namespace RalleTo
{
    public static class Util_AssKey
    {
        public enum EntityType
        {
            Order,
            Customer,
            Address,
            Carrier,
            OrderDetails,
            SpeseTrasporto,
            ScontoSulTotale,
            articoli
        }

        /// <summary>The Entity text the association table uses for each kind (the same the uploader writes).</summary>
        private static string EntityName(EntityType entity)
        {
            switch (entity)
            {
                case EntityType.Order: return "orders";
                case EntityType.Customer: return "customer";
                case EntityType.Address: return "addresses";
                case EntityType.Carrier: return "carriers";
                case EntityType.OrderDetails: return "order_details";
                case EntityType.SpeseTrasporto: return "spese_trasporto";
                case EntityType.ScontoSulTotale: return "sconto_sul_totale";
                default: return "articoli";
            }
        }

        public static int? GetLocalIDFromRemoteID_orNull(long? remoteId, EntityType entity, string connectionString)
        {
            if (remoteId == null)
                return null;

            using (var connection = new SqlConnection(connectionString))
            {
                connection.Open();
                using (var command = connection.CreateCommand())
                {
                    command.CommandText = "select LocalKey from [dbo].[AssociationKey] where [Entity] = @Entity and [RemoteKey] = @RemoteKey";
                    command.Parameters.AddWithValue("@Entity", EntityName(entity));
                    command.Parameters.AddWithValue("@RemoteKey", (int)remoteId.Value);
                    var value = command.ExecuteScalar();
                    return value == null || value == DBNull.Value ? (int?)null : Convert.ToInt32(value);
                }
            }
        }

        public static int GetLocalIDFromRemoteID(long? remoteId, EntityType entity, string connectionString)
        {
            var localId = GetLocalIDFromRemoteID_orNull(remoteId, entity, connectionString);
            if (localId == null)
                throw new InvalidOperationException(string.Format("Nessuna associazione {0} per l'id remoto {1}", EntityName(entity), remoteId));
            return localId.Value;
        }

        /// <summary>Records (or moves) the local id of a remote record; nothing when either id is missing.</summary>
        public static void CreateAssociation(long? remoteId, int? localId, EntityType entity, string connectionString)
        {
            if (remoteId == null || localId == null)
                return;

            using (var connection = new SqlConnection(connectionString))
            {
                connection.Open();
                using (var command = connection.CreateCommand())
                {
                    command.CommandText = "update [dbo].[AssociationKey] set [LocalKey] = @LocalKey where [Entity] = @Entity and [RemoteKey] = @RemoteKey";
                    command.Parameters.AddWithValue("@Entity", EntityName(entity));
                    command.Parameters.AddWithValue("@LocalKey", localId.Value);
                    command.Parameters.AddWithValue("@RemoteKey", (int)remoteId.Value);
                    if (command.ExecuteNonQuery() == 0)
                    {
                        command.CommandText = "insert into [dbo].[AssociationKey] ([Entity], [LocalKey], [RemoteKey]) values (@Entity, @LocalKey, @RemoteKey)";
                        command.ExecuteNonQuery();
                    }
                }
            }
        }
    }
}
