// Small working replacement for EntityFramework.Extended's batch delete (not served by the registry):
// IQueryable<T>.Delete() deletes the rows the query selects with one DELETE statement, run at once (not at
// SaveChanges), inside the context's current transaction if there is one, and returns the number of rows deleted.
// Written from its callers in PluginAcessos (Services/AcessosService.cs, Helpers/AdminHelper.cs).
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Data.Entity.Core.EntityClient;
using System.Data.Entity.Core.Mapping;
using System.Data.Entity.Core.Metadata.Edm;
using System.Data.Entity.Core.Objects;
using System.Linq;
using System.Reflection;
using System.Text;

namespace EntityFramework.Extensions
{
    public static class BatchExtensions
    {
        /// <summary>
        /// Runs <c>DELETE j0 FROM [table] AS j0 INNER JOIN (query) AS j1 ON (j0.[key] = j1.[key] AND ...)</c>.
        /// </summary>
        public static int Delete<TEntity>(this IQueryable<TEntity> source) where TEntity : class
        {
            if (source == null)
                throw new ArgumentNullException(nameof(source));

            var query = ToObjectQuery(source);
            var context = query.Context;
            var (table, keys) = GetTableAndKeys(context, typeof(TEntity));

            var sql = new StringBuilder();
            sql.Append("DELETE j0").AppendLine();
            sql.Append("FROM ").Append(table).Append(" AS j0 INNER JOIN (").AppendLine();
            sql.Append(query.ToTraceString()).AppendLine();
            sql.Append(") AS j1 ON (");
            sql.Append(string.Join(" AND ", keys.Select(k => $"j0.[{k.Column}] = j1.[{k.Property}]")));
            sql.Append(")");

            var storeConnection = ((EntityConnection)context.Connection).StoreConnection;
            var parameters = new List<object>();
            foreach (var p in query.Parameters)
            {
                DbParameter dbp = storeConnection.CreateCommand().CreateParameter();
                dbp.ParameterName = p.Name;
                dbp.Value = p.Value ?? DBNull.Value;
                parameters.Add(dbp);
            }

            return context.ExecuteStoreCommand(sql.ToString(), parameters.ToArray());
        }

        private static ObjectQuery<TEntity> ToObjectQuery<TEntity>(IQueryable<TEntity> source)
        {
            if (source is ObjectQuery<TEntity> objectQuery)
                return objectQuery;

            // A DbQuery<T>/DbSet<T> keeps its ObjectQuery in the internal InternalQuery.
            const BindingFlags flags = BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public;
            var internalQuery = source.GetType().GetProperty("InternalQuery", flags)?.GetValue(source);
            var inner = internalQuery?.GetType().GetProperty("ObjectQuery", flags)?.GetValue(internalQuery);
            return inner as ObjectQuery<TEntity>
                   ?? throw new ArgumentException("The query is not an Entity Framework query.", nameof(source));
        }

        private static (string Table, List<(string Property, string Column)> Keys) GetTableAndKeys(ObjectContext context, Type clrType)
        {
            var workspace = context.MetadataWorkspace;
            var objectItems = (ObjectItemCollection)workspace.GetItemCollection(DataSpace.OSpace);
            var entityType = workspace.GetItems<EntityType>(DataSpace.OSpace)
                .Single(e => objectItems.GetClrType(e) == clrType);
            var conceptualType = (EntityType)workspace.GetEdmSpaceType(entityType);

            var fragment = workspace.GetItems<EntityContainerMapping>(DataSpace.CSSpace)
                .SelectMany(c => c.EntitySetMappings)
                .SelectMany(s => s.EntityTypeMappings)
                .Where(m => m.EntityType == conceptualType || m.IsOfEntityTypes.Contains(conceptualType))
                .SelectMany(m => m.Fragments)
                .First();

            var storeSet = fragment.StoreEntitySet;
            var schema = storeSet.Schema ?? "dbo";
            var table = $"[{schema}].[{storeSet.Table ?? storeSet.Name}]";

            var columns = fragment.PropertyMappings.OfType<ScalarPropertyMapping>()
                .ToDictionary(m => m.Property.Name, m => m.Column.Name);
            var keys = conceptualType.KeyMembers.Select(k => (k.Name, columns[k.Name])).ToList();
            return (table, keys);
        }
    }
}
