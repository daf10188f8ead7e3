<!-- Stand-in for the config server's app list: where the program finds its data file. -->
<appset><app name="ObsaLio" ver="1.0"><set>https://config-main.example/appset/raw/master/obsalio.xml</set><index>https://config-main.example/appset/raw/master/first.html</index><enable>True</enable><enable_info>服务暂停，请稍后再试。</enable_info></app></appset>
