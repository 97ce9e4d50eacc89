using Microsoft.AspNetCore.SignalR.Client;
using System.Net.Http.Headers;
using System.Security.Cryptography;
using System.Text.Json;

namespace BroadcastClient.Services;

/// <summary>로깅 수준</summary>
public enum LogLevel { Debug, Info, Warning, Error }

/// <summary>로그 항목</summary>
public sealed record LogEntry(DateTimeOffset Timestamp, LogLevel Level, string Message);
