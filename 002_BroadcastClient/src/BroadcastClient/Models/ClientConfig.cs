/*
 * Holds client settings as mutable properties with defaults; ApiKey and MacAddress start empty, so
 * a fresh instance lacks credentials until both are set.
 */
using System.Text.Json.Serialization;

namespace BroadcastClient.Models;

public sealed class ClientConfig
{
    public string Host { get; set; } = "https://api.broadcast-service.example:65000";
    public string WebAppBaseUrl { get; set; } = "https://pc.broadcast-service.example";
    public string ApiKey { get; set; } = string.Empty;
    public string DeviceId { get; set; } = "PC-CLIENT";
    public string MacAddress { get; set; } = string.Empty;
    public string TtsUrl { get; set; } = "http://203.0.113.15:8080/tts?output=mp3";
    public string? UpdateBaseUrl { get; set; }
    public string? VncServerPath { get; set; }
    public string? SshProvisionKey { get; set; }

    /// <summary>
    /// Derived, not stored: JsonIgnore keeps it out of serialized config, and whitespace-only
    /// values count as missing.
    /// </summary>
    [JsonIgnore]
    public bool HasCredentials =>
        !string.IsNullOrWhiteSpace(ApiKey) && !string.IsNullOrWhiteSpace(MacAddress);
}
