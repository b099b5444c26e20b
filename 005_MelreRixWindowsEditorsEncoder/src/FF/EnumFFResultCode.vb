Namespace FF


''' <summary>
''' Success is zero and every failure is negative. Ranges group the cause: -1 to -8 encoding, -10 to
''' -13 input file, -20 media info, -100 and below instant encoding. The input-file codes differ
''' from the -1 to -4 of the VF result codes, so convert by name, not by number.
''' </summary>
Public Enum EnumFFResultCode
  Success = 0


  '''<summary>Further information is available on the original output file.</summary>
  EncodingEngineError = -1

  '''<summary>After encoding the instant encoding, the output file was not created.</summary>
  OutputFileNotCreated = -2

  '''<summary>An unknown error occured during the encoding. Event log will contain the details.</summary>
  InvalidOutputFile = -3

  '''<summary>One or more parameters are invalid in EncodeFile proc.</summary>
  InvalidInputData = -5

  '''<summary>Invalid operation</summary>
  InvalidOperation = -6

  '''<summary>Unsupported operation.</summary>
  UnsupportedOperation = -7

  '''<summary>Transcoding has failed</summary>
  EncodingFailed = -8

  '''<summary>InputMediaFile Is Not Assigned.</summary>
  InputMediaFileNotAssigned = -10

  '''<summary>InputMediaFile Not Exist.</summary>
  InputMediaFileNotExists = -11

  '''<summary>The file is too small.</summary>
  InputMediaFileTooSmall = -12

  '''<summary>Input file is not a video file.</summary>
  InputMediaFileIsNotVideoFile = -13

  '''<summary>Missing stream in the mp4/mkv input file: Video and/or audio streams are missing.</summary>
  ReadingMediaFileInfoFailed = -20

  '''<summary>General error</summary>
  '''<remarks>The SDK reports more detailed resultcode info in the EventLogger event: logInstantEncodingNotSupported.</remarks>
  InstantEncodingNotPossible_General = -100
  ''' <summary>
  ''' Sub-ranges: -101 to -105 file and stream level, -110s video, -120s audio.
  ''' </summary>
  InstantEncodingNotPossible_DifferentWritingApplication = -101
  InstantEncodingNotPossible_DifferentFileType = -102
  InstantEncodingNotPossible_DifferentVideoFormat = -103
  InstantEncodingNotPossible_DifferentAudioFormat = -104
  InstantEncodingNotPossible_AudioStreamEmpty = -105
  InstantEncodingNotPossible_DifferentVideoCodec = -110
  InstantEncodingNotPossible_DifferentVideoSize = -111
  InstantEncodingNotPossible_DifferentVideoFps = -112
  InstantEncodingNotPossible_DifferentAudioCodec = -120
  InstantEncodingNotPossible_DifferentAudioBps = -121

  '''<summary>
  '''<para>FFInstantEncoding error: InstantEncoding is not possible.</para>
  '''<para>Further information is available on the original output file.</para></summary>
  '''<remarks>Differences in media properties or other differences.</remarks>
  GeneralError = -999

End Enum

End Namespace
