/*
 * Holds the plugin version text as a constant shared across the project.
 */
using System;
using System.Security;

static class Version
{
  public const string VersionString = "4.5.*";
}
