$Pref::Server::Name = "Stand-in Server";
$Pref::Server::Port = "28000";
$Pref::Server::MaxPlayers = "16";
$pref::Player::NetName = "Host";
