/*
 * Reads IconEnum values from JSON strings (names, case-insensitive), integers or null, and maps
 * anything unrecognised to IconEnum.Unknown instead of failing. It writes values back as lowercase
 * names.
 */
using Food.Definitions.Enums;
using Newtonsoft.Json;

namespace Food.Gateway.APIClient.Extensions
{
	public class SafeEnumConverter : JsonConverter<IconEnum>
	{
		public override IconEnum ReadJson(JsonReader reader, Type objectType, IconEnum existingValue, bool hasExistingValue, JsonSerializer serializer)
		{
			if (reader.TokenType == JsonToken.Null)
				return IconEnum.Unknown;

			if (reader.TokenType == JsonToken.String)
			{
				string? str = reader.Value?.ToString();
				if (Enum.TryParse<IconEnum>(str, true, out var result))
					return result;

				// fallback for unknown enum strings
				return IconEnum.Unknown;
			}

			if (reader.TokenType == JsonToken.Integer)
			{
				int intValue = Convert.ToInt32(reader.Value);

				// Map undefined numeric values to IconEnum.Unknown
				if (Enum.IsDefined(typeof(IconEnum), intValue))
					return (IconEnum)intValue;

				return IconEnum.Unknown; // fallback
			}

			// Floats, booleans, objects and arrays still throw rather than falling back to
			// Unknown.
			throw new JsonSerializationException($"Unexpected token {reader.TokenType} when parsing enum.");
		}

		public override void WriteJson(JsonWriter writer, IconEnum value, JsonSerializer serializer)
		{
			// Lowercase output round-trips, because the case-insensitive TryParse above reads it
			// back.
			writer.WriteValue(value.ToString().ToLowerInvariant());
		}
	}
}
